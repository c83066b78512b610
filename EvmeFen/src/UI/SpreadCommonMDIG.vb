' Applies one common look and keyboard behaviour to a FarPoint Spread grid through a single shared
' method. The method first sets control-level options: editing mode, split boxes, border, focus
' frame and key bindings. It then styles whatever sheet is active at call time: grid lines,
' selection, row heights, headers, default cell style, sheet corner and alternating row colours.
' The column header, row header and corner colours all come from the same three RGB arguments, so
' one call tints them together. By default the active sheet's rows are cleared.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

Namespace UI
Partial Public Class SpreadCommonMDIG

    ''' <summary>
    ''' The constructor is private, so no instances can be created and SpreadSettings is called
    ''' through the class name.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Spread基本設定
    ''' </summary>
    ''' <param name="spd">対象Spread</param>
    Public Shared Sub SpreadSettings(ByRef spd As FarPoint.Win.Spread.FpSpread,
                                     Optional ByVal isBackColorSetting As Boolean = True,
                                     Optional ByVal isHeadBackColorR As Integer = 255,
                                     Optional ByVal isHeadBackColorG As Integer = 255,
                                     Optional ByVal isHeadBackColorB As Integer = 255,
                                     Optional ByVal isSetClearRowCount As Boolean = True,
                                     Optional ByVal isSelectionBackColor As Boolean = True)

        ' Typing into a cell replaces its content instead of appending to it, and cells are not
        ' held in edit mode all the time.
        With spd
            .EditModeReplace = True
            .EditModePermanent = False
            ' Split boxes are never shown, so the user cannot split the view into panes.
            .ColumnSplitBoxPolicy = SplitBoxPolicy.Never
            .RowSplitBoxPolicy = SplitBoxPolicy.Never
            .BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
            .Margin = New System.Windows.Forms.Padding(0, 0, 0, 0)

            ' set Focus Renderer
            Dim fr As SolidFocusIndicatorRenderer
            ' The active cell is marked with a one-pixel orange frame.
            fr = New SolidFocusIndicatorRenderer(Color.Orange, 1)
            .FocusRenderer = fr

            ' キーボードショートカットキーのクリア
            Dim mapCellNotLocked As FarPoint.Win.Spread.InputMap
            Dim mapCellLocked As FarPoint.Win.Spread.InputMap
            ' This map applies while focus is inside a child of the spread, such as an open cell
            ' editor. F1 to F12 and the Apps key are bound to None, so the spread runs no action
            ' for them, while Ctrl+C keeps a plain ClipboardCopy.
            mapCellNotLocked = .GetInputMap(InputMapMode.WhenAncestorOfFocused)
            If Not IsNothing(mapCellNotLocked) Then
                mapCellNotLocked.Put(New Keystroke(Keys.F1, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                mapCellNotLocked.Put(New Keystroke(Keys.F2, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                mapCellNotLocked.Put(New Keystroke(Keys.F3, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                mapCellNotLocked.Put(New Keystroke(Keys.F4, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                mapCellNotLocked.Put(New Keystroke(Keys.F5, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                mapCellNotLocked.Put(New Keystroke(Keys.F6, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                mapCellNotLocked.Put(New Keystroke(Keys.F7, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                mapCellNotLocked.Put(New Keystroke(Keys.F8, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                mapCellNotLocked.Put(New Keystroke(Keys.F9, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                mapCellNotLocked.Put(New Keystroke(Keys.F10, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                mapCellNotLocked.Put(New Keystroke(Keys.F11, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                mapCellNotLocked.Put(New Keystroke(Keys.F12, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                mapCellNotLocked.Put(New Keystroke(Keys.Apps, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                mapCellNotLocked.Put(New Keystroke(Keys.C, Keys.Control), FarPoint.Win.Spread.SpreadActions.ClipboardCopy)
            End If
            ' This map applies when the spread itself has focus. Both copy shortcuts (Ctrl+C and
            ' Ctrl+Insert) and both paste shortcuts (Ctrl+V and Shift+Insert) use the value-only
            ' clipboard actions, and Delete clears the data in the selected cells.
            mapCellLocked = .GetInputMap(InputMapMode.WhenFocused)
            mapCellLocked.Put(New Keystroke(Keys.C, Keys.Control), FarPoint.Win.Spread.SpreadActions.ClipboardCopyValues)
            mapCellLocked.Put(New Keystroke(Keys.Insert, Keys.Control), FarPoint.Win.Spread.SpreadActions.ClipboardCopyValues)
            mapCellLocked.Put(New Keystroke(Keys.V, Keys.Control), FarPoint.Win.Spread.SpreadActions.ClipboardPasteValues)
            mapCellLocked.Put(New Keystroke(Keys.Insert, Keys.Shift), FarPoint.Win.Spread.SpreadActions.ClipboardPasteValues)
            mapCellLocked.Put(New Keystroke(Keys.Delete, Keys.None), FarPoint.Win.Spread.SpreadActions.ClearSelectedCellsData)

            With .ActiveSheet
                ' GridLine
                Dim sheetGridLine As GridLine
                ' One GridLine object is shared by the cell area's vertical lines and by both
                ' directions in the headers, so all of them use the same colour.
                sheetGridLine = New GridLine(GridLineType.Flat, Color.RosyBrown)
                .VerticalGridLine = sheetGridLine
                .ColumnHeader.VerticalGridLine = sheetGridLine
                .ColumnHeader.HorizontalGridLine = sheetGridLine
                .RowHeader.VerticalGridLine = sheetGridLine
                .RowHeader.HorizontalGridLine = sheetGridLine

                ' Setting RowCount to 0 removes every row from the active sheet. Callers that pass
                ' False keep the rows already there.
                If isSetClearRowCount = True Then
                    ' Set RowCount      
                    .RowCount = 0
                End If

                ' Set GrayAreaBackColor
                .GrayAreaBackColor = Color.White

                ' Selection backgroudColor Set
                Dim emptyColor As Color
                ' Both branches allow several separate ranges to be selected and differ only in
                ' how the selection is drawn. emptyColor is never assigned, so the else branch
                ' sets the default Color value.
                If isSelectionBackColor = True Then
                    .SelectionStyle = SelectionStyles.SelectionRenderer
                    .SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.MultiRange
                    .SelectionBackColor = Color.SkyBlue
                Else
                    .SelectionStyle = SelectionStyles.SelectionColors
                    .SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.MultiRange
                    .SelectionBackColor = emptyColor
                End If

                ' Turn off column auto sizing
                .DataAutoSizeColumns = False

                ' set sheet height
                .Rows.Default.Height = 20
                ' Data rows and header rows both get the same default height of 20.
                .ColumnHeader.Rows.Default.Height = 20

                ' Show ColumnHeader and RowHeader
                .ColumnHeaderVisible = True
                .RowHeaderVisible = True

                ' DefaultStyle Set
                .DefaultStyle.Border = New FarPoint.Win.EmptyBorder
                .DefaultStyle.BackColor = Color.White
                .DefaultStyle.VerticalAlignment = CellVerticalAlignment.Top

                ' ColumnHederStyle Set
                Dim columnHeaderRenderer As EnhancedRowHeaderRenderer
                ' RGB packs the three arguments as R + G*256 + B*65536, and FromOle turns that
                ' number into a Color. The defaults 255,255,255 give 16777215 (&HFFFFFF), which is
                ' white; 200,220,240 would give 200 + 56320 + 15728640 = 15785160. The same colour
                ' fills four renderer slots, and RosyBrown fills the other two.
                columnHeaderRenderer = New EnhancedRowHeaderRenderer(
                    System.Drawing.ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)),
                    System.Drawing.ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)),
                    System.Drawing.Color.RosyBrown,
                    System.Drawing.ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)),
                    System.Drawing.ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)),
                    System.Drawing.Color.RosyBrown)
                ' With word wrap off, header text stays on one line.
                columnHeaderRenderer.WordWrap = False
                .ColumnHeader.DefaultStyle.Renderer = columnHeaderRenderer
                ' The header border is zero-thickness, so the shared grid lines are what outline
                ' the header cells.
                .ColumnHeader.DefaultStyle.Border = New FarPoint.Win.LineBorder(System.Drawing.Color.RosyBrown, 0)
                .ColumnHeader.DefaultStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                .ColumnHeader.DefaultStyle.BackColor = ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB))
                .ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
                .ColumnHeader.DefaultStyle.Font = New System.Drawing.Font("MS PGothic", 11.25!)

                ' RowHederStyle Set
                Dim rowHeaderRenderer As EnhancedRowHeaderRenderer
                ' The row header is built with the same arguments as the column header, so both
                ' headers look the same. A change to one should be made to the other as well.
                rowHeaderRenderer = New EnhancedRowHeaderRenderer(
                    System.Drawing.ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)),
                    System.Drawing.ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)),
                    System.Drawing.Color.RosyBrown,
                    System.Drawing.ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)),
                    System.Drawing.ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)),
                    System.Drawing.Color.RosyBrown)
                rowHeaderRenderer.WordWrap = False
                .RowHeader.DefaultStyle.Renderer = rowHeaderRenderer
                .RowHeader.DefaultStyle.Border = New FarPoint.Win.LineBorder(System.Drawing.Color.RosyBrown, 0)
                .RowHeader.DefaultStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                .RowHeader.DefaultStyle.BackColor = ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB))
                .RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
                .RowHeader.DefaultStyle.Font = New System.Drawing.Font("MS PGothic", 11.25!)

                ' Sheet Corner
                Dim cornerRenderer As EnhancedCornerRenderer
                ' The corner renderer takes the same header colour, so the corner matches both
                ' headers.
                cornerRenderer = New EnhancedCornerRenderer(System.Drawing.ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), System.Drawing.Color.RosyBrown, ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)))
                .SheetCornerStyle.Renderer = cornerRenderer
                ' The four flags after the thickness turn the left and top edges off and the right
                ' and bottom edges on. This draws only the corner sides that meet the headers.
                .SheetCornerStyle.Border = New FarPoint.Win.LineBorder(System.Drawing.Color.RosyBrown, 1, False, False, True, True)
                .SheetCornerStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                .SheetCornerStyle.BackColor = ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB))
                .SheetCornerStyle.ForeColor = System.Drawing.Color.White

                ' Sheet Corner GridLine
                Dim sheetCornerGridLine As GridLine
                ' No colour is passed to this flat grid line, unlike the RosyBrown lines used
                ' elsewhere.
                sheetCornerGridLine = New GridLine(GridLineType.Flat)
                .SheetCornerHorizontalGridLine = sheetCornerGridLine
                .SheetCornerVerticalGridLine = sheetCornerGridLine

                ' With a count of 2, rows alternate by index. Rows 0, 2, 4 are white and rows 1,
                ' 3, 5 are azure. Passing False leaves the sheet's AlternatingRows settings as
                ' they were.
                If isBackColorSetting = True Then
                    ' Setting AlternatingRows
                    .AlternatingRows.Count = 2
                    .AlternatingRows(0).BackColor = Color.White
                    .AlternatingRows(1).BackColor = Color.Azure
                End If

            End With
        End With
    End Sub

End Class
End Namespace
