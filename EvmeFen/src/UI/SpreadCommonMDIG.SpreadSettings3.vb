' Applies one shared look and key behaviour to a FarPoint Spread grid so screens that call it
' match. A single shared method changes the control passed in, then its active sheet. It turns off
' built-in key handling for function keys, undo and redo, clipboard shortcuts and Escape. It then
' sets gridlines, selection colours, header renderers and alternating row colours, with optional
' parameters choosing the header colour, font size, scroll bars, header visibility and word wrap.
Imports FarPoint.Win.Spread
Imports FarPoint.CalcEngine
Imports FarPoint.Win.Spread.CellType
Imports System.Drawing
Imports FarPoint.Win
Imports FarPoint.Win.Spread.Model


Namespace UI
Partial Public Class SpreadCommonMDIG

    ''' <summary>
    ''' Every setting is written onto the passed control each time, so calling it again re-applies
    ''' the same defaults. With the default isSetClearRowCount of True, all existing rows are
    ''' removed. Callers that keep their data must pass False.
    ''' </summary>
    Public Shared Sub SpreadSettings3(ByRef spd As FpSpread, _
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

        With spd
            ' With EditModeReplace on, typing into a cell replaces its value instead of appending
            ' to it. With EditModePermanent off, edit mode ends when the active cell moves.
            .EditModeReplace = True
            .EditModePermanent = False

            'スプリットボックスを表示しない
            .ColumnSplitBoxPolicy = SplitBoxPolicy.Never
            .RowSplitBoxPolicy = SplitBoxPolicy.Never

            'BorderStyleの設定
            .BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle

            'マージン設定
            .Margin = New System.Windows.Forms.Padding(0, 0, 0, 0)

            ' スクロールバーを設定
            .HorizontalScrollBarPolicy = HorizontalScrollBarPolicy
            .VerticalScrollBarPolicy = VerticalScrollBarPolicy

            'フォーカス枠の設定
            Dim myFocusRenderer As New FarPoint.Win.Spread.SolidFocusIndicatorRenderer(Color.DarkBlue, FocusIndicatorThick)
            .FocusRenderer = myFocusRenderer

            '編集モードのcell挙動
            Dim enterInput As InputMap = .GetInputMap(InputMapMode.WhenAncestorOfFocused)

            ' Put replaces any existing binding for the same keystroke. Mapping to
            ' SpreadActions.None leaves the grid taking no built-in action for that key.
            If Not IsNothing(enterInput) Then
                Dim myKeystroke As Keystroke

                '裏Enter防止
                enterInput.Put(New Keystroke(Keys.F1, Keys.None), SpreadActions.None)
                ' F2 is included, so the grid's own F2 action is disabled along with the other
                ' function keys.
                enterInput.Put(New Keystroke(Keys.F2, Keys.None), SpreadActions.None)
                enterInput.Put(New Keystroke(Keys.F3, Keys.None), SpreadActions.None)
                enterInput.Put(New Keystroke(Keys.F4, Keys.None), SpreadActions.None)
                enterInput.Put(New Keystroke(Keys.F5, Keys.None), SpreadActions.None)
                enterInput.Put(New Keystroke(Keys.F6, Keys.None), SpreadActions.None)
                enterInput.Put(New Keystroke(Keys.F7, Keys.None), SpreadActions.None)
                enterInput.Put(New Keystroke(Keys.F8, Keys.None), SpreadActions.None)
                enterInput.Put(New Keystroke(Keys.F9, Keys.None), SpreadActions.None)
                enterInput.Put(New Keystroke(Keys.F10, Keys.None), SpreadActions.None)
                enterInput.Put(New Keystroke(Keys.F11, Keys.None), SpreadActions.None)
                enterInput.Put(New Keystroke(Keys.F12, Keys.None), SpreadActions.None)
                enterInput.Put(New Keystroke(Keys.Apps, Keys.None), SpreadActions.None)

                '裏ctlカット
                enterInput.Put(New Keystroke(Keys.Y, Keys.Control), SpreadActions.None)
                enterInput.Put(New Keystroke(Keys.Z, Keys.Control), SpreadActions.None)

                ' Both the Ctrl+C/X/V shortcuts and the Ctrl+Insert/Shift+Insert shortcuts are
                ' unbound, so neither style of clipboard key does anything in the grid by default.
                enterInput.Put(New Keystroke(Keys.C, Keys.Control), SpreadActions.None)
                enterInput.Put(New Keystroke(Keys.X, Keys.Control), SpreadActions.None)
                enterInput.Put(New Keystroke(Keys.V, Keys.Control), SpreadActions.None)
                enterInput.Put(New Keystroke(Keys.Insert, Keys.Control), SpreadActions.None)
                enterInput.Put(New Keystroke(Keys.Insert, Keys.Shift), SpreadActions.None)

                ' Escape is unbound too, so the grid gets no built-in action from it while
                ' editing.
                enterInput.Put(New Keystroke(Keys.Escape, Keys.None), SpreadActions.None)
            End If

            ' This list must be kept the same as the WhenAncestorOfFocused list above. Otherwise a
            ' key blocked during editing would still act when the grid alone has focus, or the
            ' reverse.
            Dim normalInput As InputMap = .GetInputMap(InputMapMode.WhenFocused)
            If Not IsNothing(normalInput) Then
                Dim myKeystroke As Keystroke

                '裏Enter防止
                normalInput.Put(New Keystroke(Keys.F1, Keys.None), SpreadActions.None)
                normalInput.Put(New Keystroke(Keys.F2, Keys.None), SpreadActions.None)
                normalInput.Put(New Keystroke(Keys.F3, Keys.None), SpreadActions.None)
                normalInput.Put(New Keystroke(Keys.F4, Keys.None), SpreadActions.None)
                normalInput.Put(New Keystroke(Keys.F5, Keys.None), SpreadActions.None)
                normalInput.Put(New Keystroke(Keys.F6, Keys.None), SpreadActions.None)
                normalInput.Put(New Keystroke(Keys.F7, Keys.None), SpreadActions.None)
                normalInput.Put(New Keystroke(Keys.F8, Keys.None), SpreadActions.None)
                normalInput.Put(New Keystroke(Keys.F9, Keys.None), SpreadActions.None)
                normalInput.Put(New Keystroke(Keys.F10, Keys.None), SpreadActions.None)
                normalInput.Put(New Keystroke(Keys.F11, Keys.None), SpreadActions.None)
                normalInput.Put(New Keystroke(Keys.F12, Keys.None), SpreadActions.None)
                normalInput.Put(New Keystroke(Keys.Apps, Keys.None), SpreadActions.None)

                '裏ctlカット
                normalInput.Put(New Keystroke(Keys.Y, Keys.Control), SpreadActions.None)
                normalInput.Put(New Keystroke(Keys.Z, Keys.Control), SpreadActions.None)

                normalInput.Put(New Keystroke(Keys.C, Keys.Control), SpreadActions.None)
                normalInput.Put(New Keystroke(Keys.X, Keys.Control), SpreadActions.None)
                normalInput.Put(New Keystroke(Keys.V, Keys.Control), SpreadActions.None)
                normalInput.Put(New Keystroke(Keys.Insert, Keys.Control), SpreadActions.None)
                normalInput.Put(New Keystroke(Keys.Insert, Keys.Shift), SpreadActions.None)

                normalInput.Put(New Keystroke(Keys.Escape, Keys.None), SpreadActions.None)
            End If

            ' Only the sheet that is active at call time is styled. Other sheets keep their own
            ' settings.
            With .ActiveSheet

                '通常モード
                .OperationMode = OperationMode

                '罫線設定
                Dim vGridLine As New GridLine(GridLineType.Flat, Color.RosyBrown)
                ' One GridLine instance is shared by the cell area and both headers, so all
                ' vertical and header lines share the same flat RosyBrown style.
                .VerticalGridLine = vGridLine
                .ColumnHeader.VerticalGridLine = vGridLine
                .ColumnHeader.HorizontalGridLine = vGridLine
                .RowHeader.VerticalGridLine = vGridLine
                .RowHeader.HorizontalGridLine = vGridLine

                '入力をクリア
                If isSetClearRowCount = True Then
                    ' Setting RowCount to 0 drops every row and its data. The column definitions
                    ' are kept.
                    .RowCount = 0
                End If

                'グレー部分の背景色
                .GrayAreaBackColor = Color.White

                '選択範囲の背景色
                If isSelectionBackColor Then
                    ' Both branches use range selection. They differ only in how the selection is
                    ' drawn: a renderer with a SkyBlue fill, or selection colours with no back
                    ' colour set.
                    .SelectionStyle = SelectionStyles.SelectionRenderer
                    .SelectionPolicy = SelectionPolicy.Range
                    .SelectionBackColor = Color.SkyBlue
                Else
                    .SelectionStyle = SelectionStyles.SelectionColors
                    .SelectionPolicy = SelectionPolicy.Range
                    .SelectionBackColor = Nothing
                End If

                'セルサイズ自動調整OFF（アクティブセル限定、処理が重い）
                .DataAutoSizeColumns = False

                '行の大きさ
                .Rows.Default.Height = 18
                ' Default height 18 applies to data rows and column header rows that have no
                ' height of their own.
                .ColumnHeader.Rows.Default.Height = 18

                'ヘッダーの表示を指定
                .ColumnHeaderVisible = ColumnHeaderVisible
                .RowHeaderVisible = RowHeaderVisible

                'スプレッドの背景色設定
                .DefaultStyle.Border = New LineBorder(Color.RosyBrown, 1, False, False, True, True)
                .DefaultStyle.BackColor = Color.White

                'フォントの行内位置
                .DefaultStyle.VerticalAlignment = CellVerticalAlignment.Top

                '列ヘッダーの設定
                Dim myColumnHeaderRenderer As New EnhancedRowHeaderRenderer( _
                                                            ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), _
                                                            ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), _
                                                            Color.RosyBrown, _
                                                            ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), _
                                                            ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), _
                                                            Color.RosyBrown)
                ' Only the column header follows the WordWrap parameter. The row header renderer
                ' below always has wrapping off.
                myColumnHeaderRenderer.WordWrap = WordWrap
                .ColumnHeader.DefaultStyle.Renderer = myColumnHeaderRenderer
                ' Header cells get a zero-width border, and the renderer's RosyBrown lines provide
                ' the visible separators instead.
                .ColumnHeader.DefaultStyle.Border = New LineBorder(Color.RosyBrown, 0)
                .ColumnHeader.DefaultStyle.HorizontalAlignment = CellHorizontalAlignment.Center
                .ColumnHeader.DefaultStyle.BackColor = ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB))
                .ColumnHeader.DefaultStyle.ForeColor = Color.Black
                ' The header font size is given in points by isFontSize, with a default of 9. A
                ' new Font object is created for the column and row headers on each call.
                .ColumnHeader.DefaultStyle.Font = New Font("MS PGothic", isFontSize)

                '行ヘッダーの設定
                Dim myRowHeaderRenderer As New EnhancedRowHeaderRenderer( _
                                                            ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), _
                                                            ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), _
                                                            Color.RosyBrown, _
                                                            ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), _
                                                            ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), _
                                                            Color.RosyBrown)
                ' Row header wrapping is fixed off, whatever the WordWrap argument says.
                myRowHeaderRenderer.WordWrap = False
                .RowHeader.DefaultStyle.Renderer = myRowHeaderRenderer
                .RowHeader.DefaultStyle.Border = New LineBorder(Color.RosyBrown, 0)
                .RowHeader.DefaultStyle.HorizontalAlignment = CellHorizontalAlignment.Center
                .RowHeader.DefaultStyle.BackColor = ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB))
                .RowHeader.DefaultStyle.ForeColor = Color.Black
                .RowHeader.DefaultStyle.Font = New Font("MS PGothic", isFontSize)

                'コーナー設定
                Dim myCornerRenderer As New EnhancedCornerRenderer( _
                                                    ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), _
                                                    Color.RosyBrown, _
                                                    ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)))

                ' The top-left corner uses its own renderer with the same header colour. It also
                ' gets the same right-and-bottom border as the data cells.
                .SheetCornerStyle.Renderer = myCornerRenderer
                .SheetCornerStyle.Border = New LineBorder(Color.RosyBrown, 1, False, False, True, True)
                .SheetCornerStyle.HorizontalAlignment = CellHorizontalAlignment.Center
                .SheetCornerStyle.BackColor = ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB))
                .SheetCornerStyle.ForeColor = Color.White


                'コーナー部分の罫線設定
                Dim myNothingLine As GridLine = New GridLine(GridLineType.Flat)
                .SheetCornerHorizontalGridLine = myNothingLine
                .SheetCornerVerticalGridLine = myNothingLine

                ' Two alternating row entries repeat down the sheet. For example, rows 0, 2 and 4
                ' are White and rows 1, 3 and 5 are Azure. When isBackColorSetting is False, the
                ' sheet's existing alternating row settings are left unchanged.
                If isBackColorSetting Then
                    ''交互セル色1
                    .AlternatingRows.Count = 2
                    .AlternatingRows(0).BackColor = Color.White
                    .AlternatingRows(1).BackColor = Color.Azure
                End If
            End With
        End With
    End Sub

End Class
End Namespace
