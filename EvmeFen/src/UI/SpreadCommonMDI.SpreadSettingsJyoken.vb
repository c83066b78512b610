' Three shared routines set up FarPoint Spread grids: one styles a full FpSpread and blocks many
' keys, one styles the child sheet handed over when a hierarchical child view is created, and one
' rebinds Enter to move across columns. They share no state; each changes only the control or
' sheet passed in, and the last two parameters of each colour routine become one header colour
' through RGB and ColorTranslator.FromOle. SpreadSettings_Jyoken and SetSpreadMoveToNextColumn
' write into the same two input maps but bind different keys, so either can run first. A caller
' wanting Enter-to-next-column on the main grid calls both.
Namespace UI
Partial Public Class SpreadCommonMDI

    '具体的な記述
#Region "SpreadSettings_Jyoken"
    ''' <summary>
    ''' スプレッド項目設定(Jyoken)
    ''' </summary>
    ''' <param name="spd"></param>
    ''' <remarks></remarks>
    Public Shared Sub SpreadSettings_Jyoken(ByRef spd As FarPoint.Win.Spread.FpSpread, Optional ByVal isBackColorSetting As Boolean = True, Optional ByVal isHeadBackColorR As Integer = 255, Optional ByVal isHeadBackColorG As Integer = 255, Optional ByVal isHeadBackColorB As Integer = 255, Optional ByVal isSetClearRowCount As Boolean = True, Optional ByVal isSelectionBackColor As Boolean = True, Optional ByVal isFontSize As Decimal = 9.0D, Optional ByVal WordWrap As Boolean = False)

        '追加 2016/11/22
        '色
        Dim cm As FarPoint.Win.Spread.InputMap
        ' cm holds the map used while the grid or one of its children has focus
        ' (WhenAncestorOfFocused), and cn the map used while the grid itself has focus; the same
        ' keys are blocked in both so neither focus state lets them through.
        Dim cn As FarPoint.Win.Spread.InputMap

        With spd

            'Enter キーで次のセルに移動する
            .EditModeReplace = True
            ' With EditModeReplace typing overwrites the cell's content instead of appending to
            ' it. EditModePermanent False lets a cell leave edit mode when focus moves away.
            .EditModePermanent = False

            ' Both split boxes are switched off, so the user cannot divide the grid into separate
            ' scrolling panes.
            .ColumnSplitBoxPolicy = FarPoint.Win.Spread.SplitBoxPolicy.Never
            .RowSplitBoxPolicy = FarPoint.Win.Spread.SplitBoxPolicy.Never

            .BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle

            .Margin = New System.Windows.Forms.Padding(0, 0, 0, 0)
            'アクティブセルに周りの罫線を描画する
            Dim esiRenderer As New FarPoint.Win.Spread.SolidFocusIndicatorRenderer(Color.DarkBlue, 1)
            ' A one-pixel solid dark blue frame marks the active cell in place of the default
            ' focus indicator.
            .FocusRenderer = esiRenderer

            'コピー & 貼り付け
            cm = .GetInputMap(FarPoint.Win.Spread.InputMapMode.WhenAncestorOfFocused)
            ' GetInputMap may hand back Nothing, so every Put is guarded rather than risking a
            ' null reference.
            If Not IsNothing(cm) Then
                ' Binding a key to SpreadActions.None makes the grid take no action on it. F1 to
                ' F12 and the Apps (context menu) key are cleared here, so any handling of them is
                ' left to the hosting form.
                cm.Put(New FarPoint.Win.Spread.Keystroke(Keys.F1, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                cm.Put(New FarPoint.Win.Spread.Keystroke(Keys.F2, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                cm.Put(New FarPoint.Win.Spread.Keystroke(Keys.F3, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                cm.Put(New FarPoint.Win.Spread.Keystroke(Keys.F4, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                cm.Put(New FarPoint.Win.Spread.Keystroke(Keys.F5, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                cm.Put(New FarPoint.Win.Spread.Keystroke(Keys.F6, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                cm.Put(New FarPoint.Win.Spread.Keystroke(Keys.F7, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                cm.Put(New FarPoint.Win.Spread.Keystroke(Keys.F8, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                cm.Put(New FarPoint.Win.Spread.Keystroke(Keys.F9, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                cm.Put(New FarPoint.Win.Spread.Keystroke(Keys.F10, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                cm.Put(New FarPoint.Win.Spread.Keystroke(Keys.F11, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                cm.Put(New FarPoint.Win.Spread.Keystroke(Keys.F12, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                cm.Put(New FarPoint.Win.Spread.Keystroke(Keys.Apps, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                ' Ctrl+Y and Ctrl+Z are cleared as well, so the grid's keyboard redo and undo do
                ' nothing.
                cm.Put(New FarPoint.Win.Spread.Keystroke(Keys.Y, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)
                cm.Put(New FarPoint.Win.Spread.Keystroke(Keys.Z, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)

                ' Ctrl+C, Ctrl+X and Ctrl+V are cleared together with Ctrl+Insert and
                ' Shift+Insert, the alternate copy and paste keys, so clipboard use from the
                ' keyboard is blocked in both forms.
                cm.Put(New FarPoint.Win.Spread.Keystroke(Keys.C, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)
                cm.Put(New FarPoint.Win.Spread.Keystroke(Keys.X, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)
                cm.Put(New FarPoint.Win.Spread.Keystroke(Keys.V, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)
                cm.Put(New FarPoint.Win.Spread.Keystroke(Keys.Insert, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)
                cm.Put(New FarPoint.Win.Spread.Keystroke(Keys.Insert, Keys.Shift), FarPoint.Win.Spread.SpreadActions.None)
            End If

            ' This list must match the one above key for key; a key removed from only one map
            ' would still act in the other focus state.
            cn = .GetInputMap(FarPoint.Win.Spread.InputMapMode.WhenFocused)
            If Not IsNothing(cn) Then
                cn.Put(New FarPoint.Win.Spread.Keystroke(Keys.F1, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                cn.Put(New FarPoint.Win.Spread.Keystroke(Keys.F2, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                cn.Put(New FarPoint.Win.Spread.Keystroke(Keys.F3, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                cn.Put(New FarPoint.Win.Spread.Keystroke(Keys.F4, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                cn.Put(New FarPoint.Win.Spread.Keystroke(Keys.F5, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                cn.Put(New FarPoint.Win.Spread.Keystroke(Keys.F6, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                cn.Put(New FarPoint.Win.Spread.Keystroke(Keys.F7, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                cn.Put(New FarPoint.Win.Spread.Keystroke(Keys.F8, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                cn.Put(New FarPoint.Win.Spread.Keystroke(Keys.F9, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                cn.Put(New FarPoint.Win.Spread.Keystroke(Keys.F10, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                cn.Put(New FarPoint.Win.Spread.Keystroke(Keys.F11, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                cn.Put(New FarPoint.Win.Spread.Keystroke(Keys.F12, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                cn.Put(New FarPoint.Win.Spread.Keystroke(Keys.Apps, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                cn.Put(New FarPoint.Win.Spread.Keystroke(Keys.Y, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)
                cn.Put(New FarPoint.Win.Spread.Keystroke(Keys.Z, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)

                cn.Put(New FarPoint.Win.Spread.Keystroke(Keys.C, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)
                cn.Put(New FarPoint.Win.Spread.Keystroke(Keys.X, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)
                cn.Put(New FarPoint.Win.Spread.Keystroke(Keys.V, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)
                cn.Put(New FarPoint.Win.Spread.Keystroke(Keys.Insert, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)
                cn.Put(New FarPoint.Win.Spread.Keystroke(Keys.Insert, Keys.Shift), FarPoint.Win.Spread.SpreadActions.None)
            End If

            'シートの設定
            With .ActiveSheet

                'グリッドの罫線
                Dim gridLine As FarPoint.Win.Spread.GridLine

                ' One GridLine object is shared by the body's vertical lines and both headers. The
                ' body's horizontal separation comes from the default cell border set further
                ' down, not from a grid line.
                gridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.RosyBrown)
                .VerticalGridLine = gridLine
                .ColumnHeader.VerticalGridLine = gridLine
                .ColumnHeader.HorizontalGridLine = gridLine
                .RowHeader.VerticalGridLine = gridLine
                .RowHeader.HorizontalGridLine = gridLine

                ' Choosing True leaves an empty sheet for the caller to fill. Choosing False
                ' creates exactly two rows, which receive their start and end labels further down.
                If isSetClearRowCount = True Then
                    .RowCount = 0
                Else
                    .RowCount = 2
                End If

                ' The area beyond the last row and column is painted white instead of the default
                ' gray.
                .GrayAreaBackColor = System.Drawing.Color.White

                ' Either way a drag selects a rectangular range. True draws the selection with the
                ' renderer in sky blue; False uses plain selection colours with an empty back
                ' colour.
                If isSelectionBackColor = True Then
                    .SelectionStyle = FarPoint.Win.Spread.SelectionStyles.SelectionRenderer
                    .SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Range
                    .SelectionBackColor = Color.SkyBlue '空色
                Else
                    .SelectionStyle = FarPoint.Win.Spread.SelectionStyles.SelectionColors
                    .SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Range
                    .SelectionBackColor = System.Drawing.Color.Empty
                End If

                ' Keeping DataAutoSizeColumns off stops data binding from resizing the column
                ' widths a caller has set.
                .DataAutoSizeColumns = False

                ' Body rows and the column header row both get a height of 18 pixels.
                .Rows.Default.Height = 18

                .ColumnHeader.Rows.Default.Height = 18

                .ColumnHeaderVisible = True
                .RowHeaderVisible = True

                ' The LineBorder flags draw only the right and bottom edges, one pixel in
                ' RosyBrown. Neighbouring cells supply the other edges, so each line is drawn
                ' once.
                .DefaultStyle.Border = New FarPoint.Win.LineBorder(System.Drawing.Color.RosyBrown, 1, False, False, True, True)
                .DefaultStyle.BackColor = Color.White
                .DefaultStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top


                '行 ロウ  Row Header
                If isSetClearRowCount = False Then
                    ' The labels go into row header column 0 of rows 0 and 1. The guard matches
                    ' the False branch above, the only case in which those two rows exist.
                    .RowHeader.Cells.Get(0, 0).Value = "開始"
                    .RowHeader.Cells.Get(1, 0).Value = "終了"
                End If

                'スプレッド列ヘッダー部の設定

                Dim hedRender As New FarPoint.Win.Spread.CellType.EnhancedRowHeaderRenderer(ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), _
                                                                                                ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), _
                                                                           System.Drawing.Color.RosyBrown, _
                                                                           ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), _
                                                                           ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), _
                                                                           System.Drawing.Color.RosyBrown)


                ' Only the column header renderer follows the WordWrap parameter; the row header
                ' renderer below always has wrapping off.
                hedRender.WordWrap = WordWrap
                .ColumnHeader.DefaultStyle.Renderer = hedRender
                ' A zero-thickness border leaves line drawing to the renderer, whose RosyBrown
                ' arguments match the body grid lines.
                .ColumnHeader.DefaultStyle.Border = New FarPoint.Win.LineBorder(System.Drawing.Color.RosyBrown, 0)

                .ColumnHeader.DefaultStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                ' RGB packs the three components into an OLE colour integer and FromOle unpacks it
                ' into the same red, green and blue. The default 255, 255, 255 gives white, and
                ' 255, 200, 0 gives an orange-yellow.
                .ColumnHeader.DefaultStyle.BackColor = ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB))
                .ColumnHeader.DefaultStyle.ForeColor = Color.Black
                ' The Font constructor takes a Single, so the Decimal size is converted; the
                ' default 9.0D becomes 9.0F points.
                .ColumnHeader.DefaultStyle.Font = New Font("MS PGothic", System.Convert.ToSingle(isFontSize))

                'スプレッド行ヘッダー部の設定 
                Dim hedRenderRow As New FarPoint.Win.Spread.CellType.EnhancedRowHeaderRenderer(ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), _
                                                                                            ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), _
                                                                                            System.Drawing.Color.RosyBrown, _
                                                                                            ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), _
                                                                                            ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), _
                                                                                            System.Drawing.Color.RosyBrown)

                ' Row header labels such as the start and end labels above are kept on one line
                ' whatever the column header does.
                hedRenderRow.WordWrap = False

                .RowHeader.DefaultStyle.Renderer = hedRenderRow
                .RowHeader.DefaultStyle.Border = New FarPoint.Win.LineBorder(System.Drawing.Color.RosyBrown, 0)
                .RowHeader.DefaultStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                .RowHeader.DefaultStyle.BackColor = ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB))
                .RowHeader.DefaultStyle.ForeColor = Color.Black
                .RowHeader.DefaultStyle.Font = New Font("MS PGothic", System.Convert.ToSingle(isFontSize))

                'スプレッドの角部分の設定
                Dim Corner As New FarPoint.Win.Spread.CellType.EnhancedCornerRenderer(ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), _
                                                                                     System.Drawing.Color.RosyBrown, _
                                                                                     ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)))

                ' The sheet corner uses the same header colour as both header renderers, so the
                ' top-left cell blends with the headers. Like body cells, it draws only its right
                ' and bottom edges.
                .SheetCornerStyle.Renderer = Corner
                .SheetCornerStyle.Border = New FarPoint.Win.LineBorder(System.Drawing.Color.RosyBrown, 1, False, False, True, True)
                .SheetCornerStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                .SheetCornerStyle.BackColor = ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB))
                .SheetCornerStyle.ForeColor = Color.White

                Dim gridLineSheetCorner As FarPoint.Win.Spread.GridLine

                ' This GridLine is built with no colour argument, so the corner's grid lines use
                ' the library default rather than RosyBrown.
                gridLineSheetCorner = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat)
                .SheetCornerHorizontalGridLine = gridLineSheetCorner
                .SheetCornerVerticalGridLine = gridLineSheetCorner

                ' Two alternating row styles make even rows white and odd rows azure. When the
                ' flag is False the sheet keeps whatever alternation it already had.
                If isBackColorSetting = True Then
                    .AlternatingRows.Count = 2
                    .AlternatingRows(0).BackColor = Color.White '白
                    .AlternatingRows(1).BackColor = Color.Azure '水色
                End If

            End With
        End With
    End Sub


    ''' <summary>
    ''' スプレッド項目設定(Child)
    ''' </summary>
    ''' <param name="spdChild"></param>
    ''' <remarks></remarks>
    Public Shared Sub SpreadChildSettings(ByRef spdChild As FarPoint.Win.Spread.ChildViewCreatedEventArgs, _
                                          Optional ByVal isBackColorSetting As Boolean = True, _
                                          Optional ByVal isHeadBackColorR As Integer = 255, Optional ByVal isHeadBackColorG As Integer = 255, Optional ByVal isHeadBackColorB As Integer = 255)
        ' The event arguments carry the newly created child sheet, and only its SheetView is
        ' changed. RowMode makes a click select whole rows of the child sheet.
        With spdChild.SheetView
            .OperationMode = FarPoint.Win.Spread.OperationMode.RowMode

            'グリッドの罫線
            Dim gridLine As FarPoint.Win.Spread.GridLine

            ' Only the vertical body lines and the column header's vertical lines are set;
            ' horizontal lines keep their existing settings.
            gridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.RosyBrown)
            .VerticalGridLine = gridLine
            .ColumnHeader.VerticalGridLine = gridLine

            ' Unlike the main grid's first branch, SkyBlue is used here with SelectionColors style
            ' rather than the selection renderer.
            .SelectionStyle = FarPoint.Win.Spread.SelectionStyles.SelectionColors
            .SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Range
            .SelectionBackColor = Color.SkyBlue '空色

            .DataAutoSizeColumns = False

            .ColumnHeaderVisible = True
            .RowHeaderVisible = True

            ' Zero-thickness default borders leave the vertical grid lines as the only cell
            ' separators.
            .DefaultStyle.Border = New FarPoint.Win.LineBorder(System.Drawing.Color.RosyBrown, 0)
            .DefaultStyle.BackColor = Color.White
            .DefaultStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top

            'スプレッド列ヘッダー部の設定
            .ColumnHeader.DefaultStyle.Border = New FarPoint.Win.LineBorder(System.Drawing.Color.RosyBrown, 0)

            .ColumnHeader.DefaultStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
            .ColumnHeader.DefaultStyle.BackColor = ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB))
            .ColumnHeader.DefaultStyle.ForeColor = Color.Black
            ' The child header font is fixed at 11.25 points rather than taken from a parameter.
            .ColumnHeader.DefaultStyle.Font = New Font("MS PGothic", 11.25F)
            ' Rows(0) expects the child's column header to have at least one row, and that row is
            ' set to 20 pixels high.
            .ColumnHeader.Rows(0).Height = 20

            'スプレッド行ヘッダー部の設定 
            .RowHeader.DefaultStyle.Border = New FarPoint.Win.LineBorder(System.Drawing.Color.RosyBrown, 0)
            .RowHeader.DefaultStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
            .RowHeader.DefaultStyle.BackColor = ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB))
            .RowHeader.DefaultStyle.ForeColor = Color.Black
            .RowHeader.DefaultStyle.Font = New Font("MS PGothic", 11.25F)
            ' The row header is styled and then hidden, so its font, colour and alignment show
            ' only if some other code makes it visible again.
            .RowHeader.Visible = False

            'スプレッドの角部分の設定
            .SheetCornerStyle.Border = New FarPoint.Win.LineBorder(System.Drawing.Color.RosyBrown, 0)
            .SheetCornerStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
            .SheetCornerStyle.BackColor = ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB))
            .SheetCornerStyle.ForeColor = Color.Black

            ' This matches the main grid's alternating white and azure rows, so parent and child
            ' sheets look alike.
            If isBackColorSetting = True Then
                .AlternatingRows.Count = 2
                .AlternatingRows(0).BackColor = Color.White '白
                .AlternatingRows(1).BackColor = Color.Azure '水色
            End If

        End With
    End Sub

    ''' <summary>
    ''' Setting MoveToNextColumn to Enter Key
    ''' </summary>
    ''' <param name="spd"></param>
    ''' <remarks></remarks>
    Public Shared Sub SetSpreadMoveToNextColumn(ByRef spd As FarPoint.Win.Spread.FpSpread)

        ' Enter moves to the next column and wraps to the next row at the end of a row;
        ' Shift+Enter moves backward the same way.
        With spd

            'Enter キーで次のセルに移動する
            Dim im As FarPoint.Win.Spread.InputMap = New FarPoint.Win.Spread.InputMap

            ' [Enter] Key
            im = .GetInputMap(FarPoint.Win.Spread.InputMapMode.WhenFocused)
            ' The InputMap created on the line above is replaced by the control's own map, so
            ' these Put calls change the live bindings and not a detached copy.
            If Not IsNothing(im) Then
                im.Put(New FarPoint.Win.Spread.Keystroke(Keys.Return, Keys.None), FarPoint.Win.Spread.SpreadActions.MoveToNextColumnWrap)
                im.Put(New FarPoint.Win.Spread.Keystroke(Keys.Return, Keys.Shift), FarPoint.Win.Spread.SpreadActions.MoveToPreviousColumnWrap)
            End If

            ' [Enter] Key
            im = .GetInputMap(FarPoint.Win.Spread.InputMapMode.WhenAncestorOfFocused)
            ' The ancestor-focused map gets the same two bindings. Without them Enter would keep
            ' its default behaviour while focus sits in a child of the grid, such as a cell
            ' editor.
            If Not IsNothing(im) Then
                im.Put(New FarPoint.Win.Spread.Keystroke(Keys.Return, Keys.None), FarPoint.Win.Spread.SpreadActions.MoveToNextColumnWrap)
                im.Put(New FarPoint.Win.Spread.Keystroke(Keys.Return, Keys.Shift), FarPoint.Win.Spread.SpreadActions.MoveToPreviousColumnWrap)
            End If
        End With

    End Sub

#End Region

End Class
End Namespace
