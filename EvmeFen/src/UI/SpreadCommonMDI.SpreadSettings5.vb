' Applies one shared look and keyboard policy to a FarPoint Spread grid supplied by the caller,
' changing only properties of the control and of its active sheet. Control-level settings come
' first: edit mode, hidden split boxes, border, scroll bars and a dark-blue focus frame. The same
' keystroke list is then mapped to no action in two input maps. After that, the active sheet gets
' RosyBrown grid lines, selection colours, and cell, header and corner styles built from one RGB
' header colour, plus optional alternating row colours. Optional arguments let each caller keep or
' skip the row reset, the selection fill and the row banding.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Namespace UI
Partial Public Class SpreadCommonMDI

    '2014.02.14
    Public Shared Sub SpreadSettings5(ByRef spd As FarPoint.Win.Spread.FpSpread, _
                                      Optional ByVal isBackColorSetting As Boolean = True, _
                                      Optional ByVal isHeadBackColorR As Integer = 255, Optional ByVal isHeadBackColorG As Integer = 255, _
                                      Optional ByVal isHeadBackColorB As Integer = 255, Optional ByVal isSetClearRowCount As Boolean = True, _
                                      Optional ByVal isSelectionBackColor As Boolean = True, Optional ByVal isFontSize As Integer = 9, _
                                      Optional ByVal HorizontalScrollBarPolicy As FarPoint.Win.Spread.ScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded, _
                                      Optional ByVal VerticalScrollBarPolicy As FarPoint.Win.Spread.ScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded, _
                                      Optional ByVal WordWrap As Boolean = False)
        ' The outer block covers the whole control, while the nested block further down narrows to
        ' ActiveSheet only, so other sheets in a multi-sheet grid keep their own styles.
        With spd
            ' With replace mode on, typing into a cell overwrites its existing value instead of
            ' appending to it. With permanent edit mode off, the cell does not stay in edit mode
            ' all the time.
            .EditModeReplace = True
            .EditModePermanent = False
            ' Both split boxes are set to Never, so the view cannot be split into panes.
            .ColumnSplitBoxPolicy = FarPoint.Win.Spread.SplitBoxPolicy.Never
            .RowSplitBoxPolicy = FarPoint.Win.Spread.SplitBoxPolicy.Never
            .BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
            .Margin = New System.Windows.Forms.Padding(0, 0, 0, 0)
            ' Scroll bar policies come straight from the parameters, and both default to AsNeeded.
            .HorizontalScrollBarPolicy = HorizontalScrollBarPolicy
            .VerticalScrollBarPolicy = VerticalScrollBarPolicy

            ' Create a renderer with the border color and size.
            Dim renderer As New FarPoint.Win.Spread.SolidFocusIndicatorRenderer(Drawing.Color.DarkBlue, 1)
            ' Initialize the FocusRenderer property with the renderer object.
            .FocusRenderer = renderer

            'F1～F12キーを無効にする
            Dim im As FarPoint.Win.Spread.InputMap
            ' Each keystroke below is mapped to SpreadActions.None, so the grid takes no action of
            ' its own for it: F1 to F12, the Apps key, Ctrl+Y, Ctrl+Z, the clipboard keys and
            ' Escape, 21 entries in all. The same list is written again into the WhenFocused map
            ' because Spread consults these two maps in different focus states, so a key left out
            ' of one map keeps its grid action in that state.
            im = .GetInputMap(FarPoint.Win.Spread.InputMapMode.WhenAncestorOfFocused)
            ' When no map is returned, the block is skipped and that focus state keeps its default
            ' key handling.
            If (Not IsNothing(im)) Then
                im.Put(New FarPoint.Win.Spread.Keystroke(Keys.F1, System.Windows.Forms.Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                im.Put(New FarPoint.Win.Spread.Keystroke(Keys.F2, System.Windows.Forms.Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                im.Put(New FarPoint.Win.Spread.Keystroke(Keys.F3, System.Windows.Forms.Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                im.Put(New FarPoint.Win.Spread.Keystroke(Keys.F4, System.Windows.Forms.Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                im.Put(New FarPoint.Win.Spread.Keystroke(Keys.F5, System.Windows.Forms.Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                im.Put(New FarPoint.Win.Spread.Keystroke(Keys.F6, System.Windows.Forms.Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                im.Put(New FarPoint.Win.Spread.Keystroke(Keys.F7, System.Windows.Forms.Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                im.Put(New FarPoint.Win.Spread.Keystroke(Keys.F8, System.Windows.Forms.Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                im.Put(New FarPoint.Win.Spread.Keystroke(Keys.F9, System.Windows.Forms.Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                im.Put(New FarPoint.Win.Spread.Keystroke(Keys.F10, System.Windows.Forms.Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                im.Put(New FarPoint.Win.Spread.Keystroke(Keys.F11, System.Windows.Forms.Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                im.Put(New FarPoint.Win.Spread.Keystroke(Keys.F12, System.Windows.Forms.Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                im.Put(New FarPoint.Win.Spread.Keystroke(Keys.Apps, System.Windows.Forms.Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                im.Put(New FarPoint.Win.Spread.Keystroke(Keys.Y, System.Windows.Forms.Keys.Control), FarPoint.Win.Spread.SpreadActions.None)
                im.Put(New FarPoint.Win.Spread.Keystroke(Keys.Z, System.Windows.Forms.Keys.Control), FarPoint.Win.Spread.SpreadActions.None)
                ' Ctrl+C, Ctrl+X and Ctrl+V, together with Ctrl+Insert and Shift+Insert, cover
                ' both keyboard families for copy, cut and paste, so none of these routes reaches
                ' a grid action.
                im.Put(New FarPoint.Win.Spread.Keystroke(Keys.C, System.Windows.Forms.Keys.Control), FarPoint.Win.Spread.SpreadActions.None)
                im.Put(New FarPoint.Win.Spread.Keystroke(Keys.X, System.Windows.Forms.Keys.Control), FarPoint.Win.Spread.SpreadActions.None)
                im.Put(New FarPoint.Win.Spread.Keystroke(Keys.V, System.Windows.Forms.Keys.Control), FarPoint.Win.Spread.SpreadActions.None)
                im.Put(New FarPoint.Win.Spread.Keystroke(Keys.Insert, System.Windows.Forms.Keys.Control), FarPoint.Win.Spread.SpreadActions.None)
                im.Put(New FarPoint.Win.Spread.Keystroke(Keys.Insert, System.Windows.Forms.Keys.Shift), FarPoint.Win.Spread.SpreadActions.None)
                im.Put(New FarPoint.Win.Spread.Keystroke(Keys.Escape, System.Windows.Forms.Keys.None), FarPoint.Win.Spread.SpreadActions.None)
            End If
            Dim im2 As FarPoint.Win.Spread.InputMap
            ' This map must carry the same 21 entries as the list above, so any key added or
            ' removed there has to be changed here too.
            im2 = .GetInputMap(FarPoint.Win.Spread.InputMapMode.WhenFocused)
            If (Not IsNothing(im2)) Then
                im2.Put(New FarPoint.Win.Spread.Keystroke(Keys.F1, System.Windows.Forms.Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                im2.Put(New FarPoint.Win.Spread.Keystroke(Keys.F2, System.Windows.Forms.Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                im2.Put(New FarPoint.Win.Spread.Keystroke(Keys.F3, System.Windows.Forms.Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                im2.Put(New FarPoint.Win.Spread.Keystroke(Keys.F4, System.Windows.Forms.Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                im2.Put(New FarPoint.Win.Spread.Keystroke(Keys.F5, System.Windows.Forms.Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                im2.Put(New FarPoint.Win.Spread.Keystroke(Keys.F6, System.Windows.Forms.Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                im2.Put(New FarPoint.Win.Spread.Keystroke(Keys.F7, System.Windows.Forms.Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                im2.Put(New FarPoint.Win.Spread.Keystroke(Keys.F8, System.Windows.Forms.Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                im2.Put(New FarPoint.Win.Spread.Keystroke(Keys.F9, System.Windows.Forms.Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                im2.Put(New FarPoint.Win.Spread.Keystroke(Keys.F10, System.Windows.Forms.Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                im2.Put(New FarPoint.Win.Spread.Keystroke(Keys.F11, System.Windows.Forms.Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                im2.Put(New FarPoint.Win.Spread.Keystroke(Keys.F12, System.Windows.Forms.Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                im2.Put(New FarPoint.Win.Spread.Keystroke(Keys.Apps, System.Windows.Forms.Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                im2.Put(New FarPoint.Win.Spread.Keystroke(Keys.Y, System.Windows.Forms.Keys.Control), FarPoint.Win.Spread.SpreadActions.None)
                im2.Put(New FarPoint.Win.Spread.Keystroke(Keys.Z, System.Windows.Forms.Keys.Control), FarPoint.Win.Spread.SpreadActions.None)
                im2.Put(New FarPoint.Win.Spread.Keystroke(Keys.C, System.Windows.Forms.Keys.Control), FarPoint.Win.Spread.SpreadActions.None)
                im2.Put(New FarPoint.Win.Spread.Keystroke(Keys.X, System.Windows.Forms.Keys.Control), FarPoint.Win.Spread.SpreadActions.None)
                im2.Put(New FarPoint.Win.Spread.Keystroke(Keys.V, System.Windows.Forms.Keys.Control), FarPoint.Win.Spread.SpreadActions.None)
                im2.Put(New FarPoint.Win.Spread.Keystroke(Keys.Insert, System.Windows.Forms.Keys.Control), FarPoint.Win.Spread.SpreadActions.None)
                im2.Put(New FarPoint.Win.Spread.Keystroke(Keys.Insert, System.Windows.Forms.Keys.Shift), FarPoint.Win.Spread.SpreadActions.None)
                im2.Put(New FarPoint.Win.Spread.Keystroke(Keys.Escape, System.Windows.Forms.Keys.None), FarPoint.Win.Spread.SpreadActions.None)
            End If

            With .ActiveSheet
                ' One flat RosyBrown GridLine object is shared by the sheet's vertical lines and
                ' by both header line sets. Horizontal lines of the sheet body are not set here;
                ' the default cell border below draws a bottom edge on every cell instead.
                Dim lineMain As New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, Drawing.Color.RosyBrown)

                .VerticalGridLine = lineMain
                .ColumnHeader.VerticalGridLine = lineMain
                .ColumnHeader.HorizontalGridLine = lineMain
                .RowHeader.VerticalGridLine = lineMain
                .RowHeader.HorizontalGridLine = lineMain

                ' Setting RowCount to 0 drops every existing row, so the default True suits a grid
                ' that is about to be filled. Pass False when styling a grid that already holds
                ' data.
                If isSetClearRowCount Then
                    .RowCount = 0
                End If

                ' The gray area, the space past the last row and column, is painted white so it
                ' matches the cells.
                .GrayAreaBackColor = System.Drawing.Color.White

                ' Both branches keep range selection and differ only in how the selection is
                ' painted: a SkyBlue fill here, or the selection renderer in the other branch. In
                ' that branch Nothing yields Color.Empty, because Color is a structure.
                If isSelectionBackColor = True Then
                    .SelectionStyle = FarPoint.Win.Spread.SelectionStyles.SelectionColors
                    .SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Range
                    .SelectionBackColor = System.Drawing.Color.SkyBlue
                Else
                    .SelectionStyle = FarPoint.Win.Spread.SelectionStyles.SelectionRenderer
                    .SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Range
                    .SelectionBackColor = Nothing
                End If

                ' With data auto-sizing off, binding data does not resize the columns, so widths
                ' set by the caller survive a data load.
                .DataAutoSizeColumns = False
                ' Column header rows default to a height of 18 pixels.
                .ColumnHeader.Rows.Default.Height = 18

                ' ==== [Default Style] ====
                ' Please adjust the following settings ruled by text style.
                .DefaultStyle.Border = New FarPoint.Win.LineBorder(Drawing.Color.RosyBrown, 1, False, False, True, True)
                ' In the LineBorder set just above, the flags after colour and thickness are left,
                ' top, right and bottom. Each cell therefore draws only its right and bottom
                ' edges, so neighbouring cells share one 1-pixel RosyBrown line instead of
                ' doubling it.
                .DefaultStyle.BackColor = Drawing.Color.White
                .DefaultStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top

                ' ==== [Header > Column Header Style] ====
                ' Please adjust the following settings ruled by text style.
                Dim renderer_CH As New FarPoint.Win.Spread.CellType.EnhancedRowHeaderRenderer( _
                    ColorTranslator.FromOle(VB.RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), _
                    ColorTranslator.FromOle(VB.RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), _
                    Drawing.Color.RosyBrown, _
                    ColorTranslator.FromOle(VB.RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), _
                    ColorTranslator.FromOle(VB.RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), _
                    Drawing.Color.RosyBrown)
                ' VB.RGB packs the header colour as red + green*256 + blue*65536, and
                ' ColorTranslator.FromOle unpacks it. The defaults 255,255,255 give &HFFFFFF,
                ' which is white; 200,220,240 give 200 + 56320 + 15728640 = 15785160. The same
                ' colour fills four of the renderer's six colour slots, with RosyBrown in the
                ' other two, and only the column header takes its word wrap from the WordWrap
                ' parameter.
                renderer_CH.WordWrap = WordWrap
                .ColumnHeader.DefaultStyle.Renderer = renderer_CH
                ' A border of thickness 0 gives header cells no cell border of their own.
                .ColumnHeader.DefaultStyle.Border = New FarPoint.Win.LineBorder(Drawing.Color.RosyBrown, 0)
                .ColumnHeader.DefaultStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                .ColumnHeader.DefaultStyle.BackColor = ColorTranslator.FromOle(VB.RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB))
                .ColumnHeader.DefaultStyle.ForeColor = Drawing.Color.Black
                ' The font size is isFontSize points, default 9, and a new Font object is created
                ' for this header and again for the row header.
                .ColumnHeader.DefaultStyle.Font = New Font("MS PGothic", isFontSize)
                ' If you set any text to a cell, please assign "MS PGothic" font to it.

                ' ==== [Header > Row Header Style] ====
                ' Please adjust the following settings ruled by text style.
                Dim renderer_RH As New FarPoint.Win.Spread.CellType.EnhancedRowHeaderRenderer( _
                   ColorTranslator.FromOle(VB.RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), _
                   ColorTranslator.FromOle(VB.RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), _
                   Drawing.Color.RosyBrown, _
                   ColorTranslator.FromOle(VB.RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), _
                   ColorTranslator.FromOle(VB.RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), _
                   Drawing.Color.RosyBrown)
                ' Unlike the column header, the row header always has word wrap off, whatever the
                ' WordWrap argument is.
                renderer_RH.WordWrap = False
                .RowHeader.DefaultStyle.Renderer = renderer_RH
                .RowHeader.DefaultStyle.Border = New FarPoint.Win.LineBorder(Drawing.Color.RosyBrown, 0)
                .RowHeader.DefaultStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                ' The style back colour repeats the renderer's header colour, so the style and the
                ' renderer paint the same shade.
                .RowHeader.DefaultStyle.BackColor = ColorTranslator.FromOle(VB.RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB))
                .RowHeader.DefaultStyle.ForeColor = Drawing.Color.Black
                .RowHeader.DefaultStyle.Font = New Font("MS PGothic", isFontSize)
                ' If you set any text to a cell, please assign "MS PGothic" font to it.

                ' ==== [Sheet Corner Style] ====
                ' Please adjust the following settings ruled by text style.
                Dim renderer_CorF As New FarPoint.Win.Spread.CellType.EnhancedCornerRenderer( _
                    ColorTranslator.FromOle(VB.RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), _
                    Drawing.Color.RosyBrown, _
                    ColorTranslator.FromOle(VB.RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)))
                ' The corner uses its own renderer type, with the header colour on either side of
                ' RosyBrown. It also gets the same right-and-bottom-only LineBorder as ordinary
                ' cells.
                .SheetCornerStyle.Renderer = renderer_CorF
                .SheetCornerStyle.Border = New FarPoint.Win.LineBorder(Drawing.Color.RosyBrown, 1, False, False, True, True)
                .SheetCornerStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                .SheetCornerStyle.BackColor = ColorTranslator.FromOle(VB.RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB))
                ' The corner text colour is set to white regardless of the header colour passed
                ' in.
                .SheetCornerStyle.ForeColor = Drawing.Color.White

                ' This GridLine is created flat with no colour argument, unlike the RosyBrown
                ' lines used elsewhere, and it serves both corner grid lines.
                Dim LineSelectable1 As New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat)
                .SheetCornerHorizontalGridLine = LineSelectable1
                .SheetCornerVerticalGridLine = LineSelectable1

                ' With two alternating rows, row 0 is white, row 1 is Azure, row 2 is white again,
                ' and so on. When isBackColorSetting is False, the sheet's existing
                ' alternating-row settings are left as they were.
                If isBackColorSetting Then
                    .AlternatingRows.Count = 2
                    .AlternatingRows(0).BackColor = System.Drawing.Color.White
                    .AlternatingRows(1).BackColor = System.Drawing.Color.Azure
                End If
            End With
        End With
    End Sub


End Class
End Namespace
