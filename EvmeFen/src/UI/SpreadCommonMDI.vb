' Applies one shared look and key layout to a FarPoint Spread grid, so every screen that calls it
' gets the same editing behaviour, colours and header style. The control itself is set first: edit
' mode, split boxes, border and focus frame. Its two key maps follow, and then the active sheet's
' grid lines, selection, defaults, headers, corner and row striping. The optional flags decide
' whether rows are cleared, whether rows are striped and which selection style is used. The three
' integers give a single header colour that is reused for the headers and the corner.
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread

Namespace UI
Partial Public Class SpreadCommonMDI

    ''' <summary>
    ''' The private constructor blocks creating instances, so the class is used only through its
    ''' shared method.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Spread系コントロールの共通設定を行う
    ''' </summary>
    ''' <param name="spd">設定を行うFpSpread</param>
    ''' <param name="isBackColorSetting">背景色の設定を行うかどうか 省略可能 既定値true</param>
    ''' <param name="isHeadBackColorR">ヘッダーの背景色 省略可能 既定値255</param>
    ''' <param name="isHeadBackColorG">ヘッダーの背景色 省略可能 既定値255</param>
    ''' <param name="isHeadBackColorB">ヘッダーの背景色 省略可能 既定値255</param>
    ''' <param name="isSetClearRowCount">行数を0にするかどうか 省略可能 既定値true</param>
    ''' <param name="isSelectionBackColor">行を選択した際にHeadに色を付けるかどうか 省略可能 既定値true</param>
    ''' <remarks></remarks>
    Public Shared Sub SpreadSettings(ByRef spd As FpSpread, Optional ByVal isBackColorSetting As Boolean = True, Optional ByVal isHeadBackColorR As Integer = 255, Optional ByVal isHeadBackColorG As Integer = 255, Optional ByVal isHeadBackColorB As Integer = 255, Optional ByVal isSetClearRowCount As Boolean = True, Optional ByVal isSelectionBackColor As Boolean = True)
        ' Only the control and its ActiveSheet are changed, so other sheets in the workbook keep
        ' their own settings.
        With spd
            ' 上書き時は置き換え
            .EditModeReplace = True
            ' With EditModeReplace, typing over a cell replaces its text instead of adding to it.
            ' Turning EditModePermanent off ends editing when focus leaves the cell.
            .EditModePermanent = False

            ' 分割無効
            .ColumnSplitBoxPolicy = SplitBoxPolicy.Never
            ' Setting both policies to Never hides the split boxes, so the user cannot divide the
            ' view into panes.
            .RowSplitBoxPolicy = SplitBoxPolicy.Never

            ' 境界線を出す
            .BorderStyle = BorderStyle.FixedSingle
            .Margin = New Padding(0, 0, 0, 0)

            Dim srf As SolidFocusIndicatorRenderer
            ' The focus frame is a solid orange line one pixel wide.
            srf = New SolidFocusIndicatorRenderer(System.Drawing.Color.Orange, 1)
            '抜ける時に一旦赤色で表示されるが移動してしまうのでコレを採用
            .FocusRenderer = srf

            Dim imAncestor As FarPoint.Win.Spread.InputMap
            ' This map applies while a child of the grid, such as an open cell editor, has focus.
            ' F1 to F12 and the Apps key are mapped to None, so the grid takes no action for them
            ' there.
            imAncestor = .GetInputMap(FarPoint.Win.Spread.InputMapMode.WhenAncestorOfFocused)
            If Not IsNothing(imAncestor) Then
                With imAncestor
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
                    ' While a cell is being edited, Ctrl+C uses the ordinary ClipboardCopy action.
                    ' When the grid itself has focus, the same key is remapped below to copy
                    ' values only.
                    .Put(New Keystroke(Keys.C, Keys.Control), SpreadActions.ClipboardCopy)
                End With
            End If

            ' This map applies when the grid itself has focus. Ctrl+C and Ctrl+Insert copy values
            ' only, and Ctrl+V and Shift+Insert paste values only.
            With .GetInputMap(FarPoint.Win.Spread.InputMapMode.WhenFocused)
                'セル数値コピー
                .Put(New Keystroke(Keys.C, Keys.Control), SpreadActions.ClipboardCopyValues)
                .Put(New Keystroke(Keys.Insert, Keys.Control), SpreadActions.ClipboardCopyValues)

                'セル数値貼り付け
                .Put(New Keystroke(Keys.V, Keys.Control), SpreadActions.ClipboardPasteValues)
                .Put(New Keystroke(Keys.Insert, Keys.Shift), SpreadActions.ClipboardPasteValues)

                '選択セルの値を削除
                .Put(New Keystroke(Keys.Delete, Keys.None), SpreadActions.ClearSelectedCellsData)

            End With

            With .ActiveSheet

                ' 格子線の色や表示
                Dim gl As FarPoint.Win.Spread.GridLine
                ' One GridLine object is shared by the sheet's vertical lines and by both lines of
                ' each header, so all of them are flat and RosyBrown.
                gl = New GridLine(GridLineType.Flat, Color.RosyBrown)

                .VerticalGridLine = gl
                .ColumnHeader.VerticalGridLine = gl
                .ColumnHeader.HorizontalGridLine = gl
                .RowHeader.VerticalGridLine = gl
                .RowHeader.HorizontalGridLine = gl

                ' データがある場合は行を消去
                If isSetClearRowCount Then
                    ' Setting RowCount to 0 discards any rows already present. Callers that
                    ' refresh a grid holding data pass False to keep them.
                    .RowCount = 0
                End If

                ' 全範囲
                .GrayAreaBackColor = Color.White

                ' 選択範囲の色
                Dim myColor As Color
                If isSelectionBackColor Then
                    ' Both branches use MultiRange, so several separate ranges can be selected at
                    ' once. Only the selection style and the back colour differ.
                    .SelectionStyle = SelectionStyles.SelectionRenderer
                    .SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.MultiRange
                    .SelectionBackColor = Color.SkyBlue
                Else
                    .SelectionStyle = SelectionStyles.SelectionColors
                    .SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.MultiRange
                    .SelectionBackColor = myColor
                End If


                ' AutoSize指定を解除
                .DataAutoSizeColumns = False

                ' 行の高さ
                .Rows.Default.Height = 20
                ' Data rows and column-header rows both default to 20 in height.
                .ColumnHeader.Rows.Default.Height = 20

                '列、行ヘッダー表示
                .ColumnHeaderVisible = True
                .RowHeaderVisible = True

                ' デフォルトセル
                .DefaultStyle.Border = New FarPoint.Win.EmptyBorder()
                ' EmptyBorder means cells draw no border of their own. The lines seen between
                ' cells come only from the grid lines set above.
                .DefaultStyle.BackColor = Color.White
                .DefaultStyle.VerticalAlignment = CellVerticalAlignment.Top

                ' ヘッダー 3D表示 縦文字を抑止
                Dim subb1 As EnhancedRowHeaderRenderer
                ' RGB packs the parts as R + G*256 + B*65536, and FromOle reads them back; for
                ' example, (0, 64, 128) gives 8404992. Header text is black, as in the sibling
                ' settings, so it shows on the default colour 255, 255, 255, which is white.
                subb1 = New EnhancedRowHeaderRenderer(ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), Color.RosyBrown, ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), Color.RosyBrown)
                subb1.WordWrap = False
                ' The same header colour from the three parameters is used for the renderer and
                ' for the header's back colour, so the two always match.
                .ColumnHeader.DefaultStyle.Renderer = subb1

                ' A LineBorder of width 0 gives header cells no drawn border beyond the renderer's
                ' own edges.
                .ColumnHeader.DefaultStyle.Border = New FarPoint.Win.LineBorder(Color.RosyBrown, 0)
                .ColumnHeader.DefaultStyle.HorizontalAlignment = CellHorizontalAlignment.Center
                .ColumnHeader.DefaultStyle.BackColor = ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB))
                .ColumnHeader.DefaultStyle.ForeColor = Color.Black
                .ColumnHeader.DefaultStyle.Font = New Font("MS PGothic", 11.25)

                ' ヘッダー 3D表示 縦文字を抑止
                Dim subb2 As EnhancedRowHeaderRenderer
                ' The row header gets its own renderer object with the same colours, so changing
                ' one header's renderer later does not affect the other.
                subb2 = New EnhancedRowHeaderRenderer(ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), Color.RosyBrown, ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), Color.RosyBrown)
                subb2.WordWrap = False
                .RowHeader.DefaultStyle.Renderer = subb2

                .RowHeader.DefaultStyle.Border = New FarPoint.Win.LineBorder(Color.RosyBrown, 0)
                .RowHeader.DefaultStyle.HorizontalAlignment = CellHorizontalAlignment.Center
                .RowHeader.DefaultStyle.BackColor = ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB))
                .RowHeader.DefaultStyle.ForeColor = Color.Black

                .RowHeader.DefaultStyle.Font = New Font("MS PGothic", 11.25)

                'コーナー部 立体 上と左に白い線は境界色
                Dim subb3 As EnhancedCornerRenderer
                subb3 = New EnhancedCornerRenderer(ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), Color.RosyBrown, ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)))
                .SheetCornerStyle.Renderer = subb3

                ' The four flags switch off the left and top edges and switch on the right and
                ' bottom edges, so a one-pixel RosyBrown line separates the corner from the
                ' headers.
                .SheetCornerStyle.Border = New FarPoint.Win.LineBorder(Color.RosyBrown, 1, False, False, True, True)
                .SheetCornerStyle.HorizontalAlignment = CellHorizontalAlignment.Center
                .SheetCornerStyle.BackColor = ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB))
                .SheetCornerStyle.ForeColor = Color.White

                ' 格子線の色
                Dim gl1 As FarPoint.Win.Spread.GridLine
                ' gl1 is a flat grid line with no colour given, shared by the corner's horizontal
                ' and vertical lines.
                gl1 = New GridLine(GridLineType.Flat)
                .SheetCornerHorizontalGridLine = gl1
                .SheetCornerVerticalGridLine = gl1

                ' 縞々模様
                If isBackColorSetting Then
                    ' Two alternating entries make the rows cycle by index. For example, rows 0, 2
                    ' and 4 are white, and rows 1, 3 and 5 are Azure. When isBackColorSetting is
                    ' False, the sheet keeps whatever striping it already had.
                    .AlternatingRows.Count = 2
                    .AlternatingRows(0).BackColor = Color.White
                    .AlternatingRows(1).BackColor = Color.Azure
                End If

            End With

        End With

    End Sub

End Class
End Namespace
