' Gives an FpSpread control a fixed look and keyboard behaviour in one shared call, with no state
' kept between calls. It first sets editing, split box, border, scroll bar and focus frame options
' on the control. It then maps the same list of keystrokes to no action in two input maps. Last,
' it styles the active sheet's grid lines, headers, gray area and corner. The control must already
' have an active sheet, because the final block reads ActiveSheet without checking it.
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model
Imports System.Drawing.Image
Imports FarPoint.Win.Spread.SheetView
Imports FarPoint.Win.Spread.InputMapMode
Namespace UI
Partial Public Class SpreadCommonMDI

    ''' <summary>
    ''' Header visibility comes from the arguments: by default the column header is shown and the
    ''' row header is hidden.
    ''' </summary>
    Public Shared Sub SpreadSettings6(ByRef spd As FarPoint.Win.Spread.FpSpread, Optional ByVal isSelectionBackColor As Boolean = True, Optional ByVal isFontSize As Integer = 9, Optional ByVal ColumnHeaderVisible As Boolean = True, Optional ByVal RowHeaderVisible As Boolean = False)
        With spd
            ' Typing into a cell replaces its contents instead of appending to them, and the cell
            ' does not stay in edit mode once focus leaves it.
            .EditModeReplace = True
            .EditModePermanent = False
            ' With both split boxes set to Never, users cannot split the grid into separate
            ' scrolling panes.
            .ColumnSplitBoxPolicy = SplitBoxPolicy.Never
            .RowSplitBoxPolicy = SplitBoxPolicy.Never
            .BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
            .Margin = New Padding(0, 0, 0, 0)
            ' Both scroll bars stay visible even when all data fits, so the usable grid area does
            ' not change size as rows are added or removed.
            .HorizontalScrollBarPolicy = ScrollBarPolicy.Always
            .VerticalScrollBarPolicy = ScrollBarPolicy.Always
            'Spread的Focus Cell外框改為深藍色
            Dim m_focus As FarPoint.Win.Spread.SolidFocusIndicatorRenderer = New FarPoint.Win.Spread.SolidFocusIndicatorRenderer(Color.DarkBlue, 1)
            ' Replaces the default focus frame with a one-pixel dark blue solid border.
            .FocusRenderer = m_focus

            Dim im As InputMap
            ' This map is used while a child of the spread, such as an open cell editor, has
            ' focus. Mapping each keystroke to SpreadActions.None removes its built-in action, so
            ' function keys, the context menu key, undo and redo, clipboard shortcuts, Escape,
            ' paging and Enter do nothing inside the grid.
            im = .GetInputMap(InputMapMode.WhenAncestorOfFocused)
            ' If the control returns no map, the whole list is skipped without error.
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
                im.Put(New Keystroke(Keys.C, Keys.Control), SpreadActions.None)
                im.Put(New Keystroke(Keys.X, Keys.Control), SpreadActions.None)
                im.Put(New Keystroke(Keys.V, Keys.Control), SpreadActions.None)
                im.Put(New Keystroke(Keys.Insert, Keys.Control), SpreadActions.None)
                im.Put(New Keystroke(Keys.Insert, Keys.Shift), SpreadActions.None)
                im.Put(New Keystroke(Keys.Escape, Keys.None), SpreadActions.None)
                im.Put(New Keystroke(Keys.PageUp, Keys.None), SpreadActions.None)
                im.Put(New Keystroke(Keys.PageDown, Keys.None), SpreadActions.None)
                im.Put(New Keystroke(Keys.Enter, Keys.None), SpreadActions.None)
            End If
            ' The same keys are cleared in the map used while the spread itself has focus. Which
            ' map is consulted depends on whether an editor is open, so a key added to only one
            ' list would behave differently in the two states.
            Dim im1 As InputMap = .GetInputMap(InputMapMode.WhenFocused)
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
                im1.Put(New Keystroke(Keys.PageUp, Keys.None), SpreadActions.None)
                im1.Put(New Keystroke(Keys.PageDown, Keys.None), SpreadActions.None)
                im1.Put(New Keystroke(Keys.Enter, Keys.None), SpreadActions.None)
            End If

            ' Only the active sheet is styled here, and any other sheets keep their existing
            ' settings.
            With .ActiveSheet
                ' One flat rosy-brown line is shared by the sheet's vertical lines and both header
                ' line directions. The sheet's horizontal cell lines are not set, so they keep
                ' their current style.
                Dim vgl As GridLine = New GridLine(GridLineType.Flat, Color.RosyBrown)
                .VerticalGridLine = vgl
                .ColumnHeader.VerticalGridLine = vgl
                .ColumnHeader.HorizontalGridLine = vgl
                .RowHeader.VerticalGridLine = vgl
                .RowHeader.HorizontalGridLine = vgl
                '設定表單底部顏色
                .GrayAreaBackColor = Color.White
                '設定Spread不自動調整列寬
                .DataAutoSizeColumns = False
                'Set the column header to a height of 18
                .ColumnHeader.Rows.Default.Height = 18

                .ColumnHeaderVisible = ColumnHeaderVisible
                .RowHeaderVisible = RowHeaderVisible

                ' The sheet corner gets a flat line in the default colour instead of the
                ' rosy-brown one.
                Dim indicator As GridLine = New GridLine(GridLineType.Flat)
                .SheetCornerHorizontalGridLine = indicator
                .SheetCornerVerticalGridLine = indicator
            End With

        End With
    End Sub

End Class
End Namespace
