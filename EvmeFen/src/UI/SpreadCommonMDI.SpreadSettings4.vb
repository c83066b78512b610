' Applies one fixed look and keyboard setup to a FarPoint Spread grid and its active sheet in a
' single shared call. It first sets control-level options: editing mode, split boxes, border,
' margin, scroll bars and the focus rectangle. It then maps a fixed set of function, undo/redo,
' clipboard and Escape keys to no action, in both the focused and the ancestor-of-focused input
' maps. Last, it styles only ActiveSheet: grid lines, optional row clearing, selection colours,
' row heights, default cell style, header and corner renderers built from one RGB colour, and
' optional alternating row colours. The sheet must exist before the call, and other sheets are
' left unchanged.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model

Namespace UI
Partial Public Class SpreadCommonMDI

  ''' <summary>
  ''' The control passed in is changed in place and nothing is returned. The three header colour
  ''' values are combined by RGB into one header colour, which is used for the column header, the
  ''' row header and the corner. With the defaults 255, 255, 255 that colour is white.
  ''' </summary>
  Public Shared Sub SpreadSettings4( _
                               ByRef spd As FarPoint.Win.Spread.FpSpread, _
                               Optional ByVal isBackColorSetting As Boolean = True, _
                               Optional ByVal isHeadBackColorR As Integer = 255, _
                               Optional ByVal isHeadBackColorG As Integer = 255, _
                               Optional ByVal isHeadBackColorB As Integer = 255, _
                               Optional ByVal isSetClearRowCount As Boolean = True, _
                               Optional ByVal isSelectionBackColor As Boolean = True, _
                               Optional ByVal isFontSize As Integer = 9, _
                               Optional ByVal HorizontalScrollBarPolicy As FarPoint.Win.Spread.ScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded, _
                               Optional ByVal VerticalScrollBarPolicy As FarPoint.Win.Spread.ScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded, _
                               Optional ByVal WordWrap As Boolean = False _
                               )


    With spd
      ' Typing into a cell replaces its current text, and the cell leaves edit mode when focus
      ' moves away.
      .EditModeReplace = True
      .EditModePermanent = False
      ' Split boxes are turned off for both columns and rows, so the user cannot divide the view
      ' into panes.
      .ColumnSplitBoxPolicy = FarPoint.Win.Spread.SplitBoxPolicy.Never
      .RowSplitBoxPolicy = FarPoint.Win.Spread.SplitBoxPolicy.Never
      .BorderStyle = BorderStyle.FixedSingle

      With spd
        .Margin = New System.Windows.Forms.Padding(0, 0, 0, 0)
      End With

      ' The scroll bar policies come straight from the caller and default to AsNeeded.
      .HorizontalScrollBarPolicy = HorizontalScrollBarPolicy
      .VerticalScrollBarPolicy = VerticalScrollBarPolicy

      ' The focus rectangle around the active cell is drawn as a solid dark blue line one pixel
      ' wide.
      Dim mainFocusIndy As New FarPoint.Win.Spread.SolidFocusIndicatorRenderer(Color.DarkBlue, 1) '★★色指定
      .FocusRenderer = mainFocusIndy

      '編集キーの無効
      Dim im As FarPoint.Win.Spread.InputMap
      Dim im2 As FarPoint.Win.Spread.InputMap

      ' Mapping a keystroke to SpreadActions.None removes the grid's own action for that key while
      ' the grid has focus. The keys are F1 to F12, the Apps key, Ctrl+Y, Ctrl+Z, Ctrl+C, Ctrl+X,
      ' Ctrl+V, Ctrl+Insert, Shift+Insert and Escape.
      im = .GetInputMap(FarPoint.Win.Spread.InputMapMode.WhenFocused)
      ' If the control returns no map for this mode, the remapping is skipped.
      If IsNothing(im) = False Then
        im.Put(New FarPoint.Win.Spread.Keystroke(Keys.F1, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
        im.Put(New FarPoint.Win.Spread.Keystroke(Keys.F2, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
        im.Put(New FarPoint.Win.Spread.Keystroke(Keys.F3, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
        im.Put(New FarPoint.Win.Spread.Keystroke(Keys.F4, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
        im.Put(New FarPoint.Win.Spread.Keystroke(Keys.F5, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
        im.Put(New FarPoint.Win.Spread.Keystroke(Keys.F6, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
        im.Put(New FarPoint.Win.Spread.Keystroke(Keys.F7, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
        im.Put(New FarPoint.Win.Spread.Keystroke(Keys.F8, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
        im.Put(New FarPoint.Win.Spread.Keystroke(Keys.F9, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
        im.Put(New FarPoint.Win.Spread.Keystroke(Keys.F10, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
        im.Put(New FarPoint.Win.Spread.Keystroke(Keys.F11, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
        im.Put(New FarPoint.Win.Spread.Keystroke(Keys.F12, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
        im.Put(New FarPoint.Win.Spread.Keystroke(Keys.Apps, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
        im.Put(New FarPoint.Win.Spread.Keystroke(Keys.Y, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)
        im.Put(New FarPoint.Win.Spread.Keystroke(Keys.Z, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)
        im.Put(New FarPoint.Win.Spread.Keystroke(Keys.C, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)
        im.Put(New FarPoint.Win.Spread.Keystroke(Keys.X, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)
        im.Put(New FarPoint.Win.Spread.Keystroke(Keys.V, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)
        im.Put(New FarPoint.Win.Spread.Keystroke(Keys.Insert, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)
        im.Put(New FarPoint.Win.Spread.Keystroke(Keys.Insert, Keys.Shift), FarPoint.Win.Spread.SpreadActions.None)
        im.Put(New FarPoint.Win.Spread.Keystroke(Keys.Escape, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
      End If

      ' The same list is applied to the map used while a child of the grid, such as a cell editor,
      ' has focus; otherwise these keys would still act during editing. Any key added to or
      ' removed from one list should be mirrored in the other.
      im2 = .GetInputMap(FarPoint.Win.Spread.InputMapMode.WhenAncestorOfFocused)
      If IsNothing(im2) = False Then
        im2.Put(New FarPoint.Win.Spread.Keystroke(Keys.F1, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
        im2.Put(New FarPoint.Win.Spread.Keystroke(Keys.F2, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
        im2.Put(New FarPoint.Win.Spread.Keystroke(Keys.F3, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
        im2.Put(New FarPoint.Win.Spread.Keystroke(Keys.F4, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
        im2.Put(New FarPoint.Win.Spread.Keystroke(Keys.F5, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
        im2.Put(New FarPoint.Win.Spread.Keystroke(Keys.F6, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
        im2.Put(New FarPoint.Win.Spread.Keystroke(Keys.F7, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
        im2.Put(New FarPoint.Win.Spread.Keystroke(Keys.F8, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
        im2.Put(New FarPoint.Win.Spread.Keystroke(Keys.F9, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
        im2.Put(New FarPoint.Win.Spread.Keystroke(Keys.F10, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
        im2.Put(New FarPoint.Win.Spread.Keystroke(Keys.F11, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
        im2.Put(New FarPoint.Win.Spread.Keystroke(Keys.F12, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
        im2.Put(New FarPoint.Win.Spread.Keystroke(Keys.Apps, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
        im2.Put(New FarPoint.Win.Spread.Keystroke(Keys.Y, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)
        im2.Put(New FarPoint.Win.Spread.Keystroke(Keys.Z, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)
        im2.Put(New FarPoint.Win.Spread.Keystroke(Keys.C, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)
        im2.Put(New FarPoint.Win.Spread.Keystroke(Keys.X, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)
        im2.Put(New FarPoint.Win.Spread.Keystroke(Keys.V, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)
        im2.Put(New FarPoint.Win.Spread.Keystroke(Keys.Insert, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)
        im2.Put(New FarPoint.Win.Spread.Keystroke(Keys.Insert, Keys.Shift), FarPoint.Win.Spread.SpreadActions.None)
        im2.Put(New FarPoint.Win.Spread.Keystroke(Keys.Escape, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
      End If


      ' Everything from here to the end acts on ActiveSheet only.
      With .ActiveSheet

        Dim gridline As FarPoint.Win.Spread.GridLine

        'SPREAD枠を表示
        gridline = New FarPoint.Win.Spread.GridLine(GridLineType.Flat, Drawing.Color.RosyBrown)
        ' A single GridLine instance is shared by the sheet's vertical lines and both header line
        ' directions. The sheet body's horizontal grid line is not set here.
        .VerticalGridLine = gridline
        .ColumnHeader.VerticalGridLine = gridline
        .ColumnHeader.HorizontalGridLine = gridline
        .RowHeader.VerticalGridLine = gridline
        .RowHeader.HorizontalGridLine = gridline


        '行数クリア
        If isSetClearRowCount = True Then
          ' With the default True, every existing row is discarded. A caller that has already
          ' loaded rows must pass False to keep them.
          .RowCount = 0
        End If

        '背景色設定
        .GrayAreaBackColor = Color.White
        ' Both branches use range selection. The first draws the selection through the renderer in
        ' sky blue; the second uses selection colours with no fixed back colour.
        If isSelectionBackColor = True Then
          .SelectionStyle = SelectionStyles.SelectionRenderer
          .SelectionPolicy = SelectionPolicy.Range
          .SelectionBackColor = Color.SkyBlue
        Else
          .SelectionStyle = SelectionStyles.SelectionColors
          .SelectionPolicy = SelectionPolicy.Range
          .SelectionBackColor = Nothing
        End If

        'サイズ変更不可
        .DataAutoSizeColumns = False
        ' Data rows and the column header row are fixed at 18 pixels. DataAutoSizeColumns is
        ' False, so binding data does not resize columns.
        .Rows.Default.Height = 18
        .ColumnHeader.Rows.Default.Height = 18

        '列設定
        .ColumnHeaderVisible = True
        .RowHeaderVisible = True

        'デフォルト設定
        .DefaultStyle.Border = New FarPoint.Win.LineBorder(Color.RosyBrown, 1, False, False, True, True)
        ' The default border above has left and top off and right and bottom on, so two
        ' neighbouring cells draw a single line between them.
        .DefaultStyle.BackColor = Color.White
        .DefaultStyle.VerticalAlignment = CellVerticalAlignment.Center

        'カラムヘッダー
        Dim renderer As New FarPoint.Win.Spread.CellType.EnhancedRowHeaderRenderer(ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), _
                                                                                   ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), _
                                                                                   Color.RosyBrown, _
                                                                                   ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), _
                                                                                   ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), _
                                                                                   Color.RosyBrown)
        ' Header word wrap follows the caller for the column header only; the row header below
        ' always sets WordWrap to False.
        renderer.WordWrap = WordWrap
        ' RGB packs its values as R + G*256 + B*65536, which is the layout FromOle reads back. For
        ' example, 200, 220, 240 gives &HF0DCC8, which converts back to R200 G220 B240. The header
        ' colour fills four of the renderer's colour slots, and rosy brown fills the other two.
        .ColumnHeader.DefaultStyle.Renderer = renderer
        .ColumnHeader.DefaultStyle.Border = New FarPoint.Win.LineBorder(Color.RosyBrown, 0)
        .ColumnHeader.DefaultStyle.HorizontalAlignment = CellHorizontalAlignment.Center
        .ColumnHeader.DefaultStyle.BackColor = ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB))
        .ColumnHeader.DefaultStyle.ForeColor = Color.Black
        ' The size is taken in points, so the default 9 gives 9-point MS PGothic. The row header
        ' below uses the same font.
        .ColumnHeader.DefaultStyle.Font = New Font("MS PGothic", isFontSize)

        'ロウヘッダー
        Dim renderer02 As New FarPoint.Win.Spread.CellType.EnhancedRowHeaderRenderer(ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), _
                                                                                   ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), _
                                                                                   Color.RosyBrown, _
                                                                                   ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), _
                                                                                   ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), _
                                                                                   Color.RosyBrown)
        renderer02.WordWrap = False
        ' The row header repeats the column header's colours, border, alignment and font, so both
        ' headers look the same.
        .RowHeader.DefaultStyle.Renderer = renderer02
        .RowHeader.DefaultStyle.Border = New FarPoint.Win.LineBorder(Color.RosyBrown, 0)
        .RowHeader.DefaultStyle.HorizontalAlignment = CellHorizontalAlignment.Center
        .RowHeader.DefaultStyle.BackColor = ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB))
        .RowHeader.DefaultStyle.ForeColor = Color.Black
        .RowHeader.DefaultStyle.Font = New Font("MS PGothic", isFontSize)


        'コーナー
        Dim renderer03 As New FarPoint.Win.Spread.CellType.EnhancedCornerRenderer(ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), _
                                                                                   Color.RosyBrown, _
                                                                                    ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)))
        ' The corner cell takes the same header colour, a rosy brown line, and a border on its
        ' right and bottom edges only.
        .SheetCornerStyle.Renderer = renderer03
        .SheetCornerStyle.Border = New FarPoint.Win.LineBorder(Color.RosyBrown, 1, False, False, True, True)
        .SheetCornerStyle.HorizontalAlignment = CellHorizontalAlignment.Center
        .SheetCornerStyle.BackColor = ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB))
        .SheetCornerStyle.ForeColor = Color.White

        ' Assigning a new GridLine here does not change the lines set earlier, because those
        ' properties still hold the first rosy brown instance. Only the corner's two grid lines
        ' get this default flat line.
        gridline = New FarPoint.Win.Spread.GridLine(GridLineType.Flat)
        .SheetCornerHorizontalGridLine = gridline
        .SheetCornerVerticalGridLine = gridline

        '背景色設定
        If isBackColorSetting = True Then
          ' Index 0 applies to the first row, so rows 0, 2 and 4 are white and rows 1 and 3 are
          ' azure. When the flag is False, any alternating rows already on the sheet are left as
          ' they are.
          .AlternatingRows.Count = 2
          .AlternatingRows(0).BackColor = Color.White         '白色
          .AlternatingRows(1).BackColor = Color.Azure         'さらさら水
        End If

      End With

    End With

  End Sub

End Class
End Namespace
