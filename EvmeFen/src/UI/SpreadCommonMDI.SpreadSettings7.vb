' Applies one fixed look and keyboard behaviour to a FarPoint Spread grid control, so every grid
' set up through it looks and reacts the same. The control-wide part comes first: edit mode, split
' boxes, border, scroll bars, focus rectangle, and two input maps that strip function keys and
' editing shortcuts of their built-in actions. The rest works only on the ActiveSheet, so other
' sheets of a multi-sheet control keep their own styling. Grid lines, cell borders, selection
' colours, header and corner renderers, fonts and optional alternating row colours are set there.
' All header colours are built from one RGB triple passed by the caller.
Imports System.Runtime.InteropServices

Imports EvmeFen.DB
Imports FarPoint.Win.Spread.CellType

Namespace UI
Partial Public Class SpreadCommonMDI


    ''' <summary>
    ''' Every optional switch has a default that yields a white-headed grid: 9-point header font, no
    ''' row striping and SkyBlue multi-range selection. The grid's rows are also cleared. The three
    ''' header colour values go through RGB, so each should be between 0 and 255. The passed control
    ''' is changed in place, and nothing is returned.
    ''' </summary>
    Public Shared Sub SpreadSettings7( _
     ByRef spd As FarPoint.Win.Spread.FpSpread, _
        Optional ByVal isBackColorSetting As Boolean = False, _
     Optional ByVal isHeadBackColorR As Integer = 255, _
     Optional ByVal isHeadBackColorG As Integer = 255, _
     Optional ByVal isHeadBackColorB As Integer = 255, _
        Optional ByVal isSetClearRowCount As Boolean = True, _
        Optional ByVal isSelectionBackColor As Boolean = True, _
        Optional ByVal isFontSize As Integer = 9, _
        Optional ByVal HorizontalScrollBarPolicy As FarPoint.Win.Spread.ScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded, _
        Optional ByVal VerticalScrollBarPolicy As FarPoint.Win.Spread.ScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded, _
        Optional ByVal ColumnHeaderVisible As Boolean = True, _
        Optional ByVal RowHeaderVisible As Boolean = True, _
        Optional ByVal WordWrap As Boolean = False _
        )
        With spd
            ' With replace mode on, typing into a cell overwrites its text instead of appending to
            ' it. With permanent edit mode off, the cell leaves edit mode when focus moves away.
            .EditModeReplace = True
            .EditModePermanent = False
            ' With both split boxes hidden, the user cannot split the view into panes.
            .ColumnSplitBoxPolicy = FarPoint.Win.Spread.SplitBoxPolicy.Never
            .RowSplitBoxPolicy = FarPoint.Win.Spread.SplitBoxPolicy.Never
            .BorderStyle = BorderStyle.FixedSingle
            .Margin = New Padding(0, 0, 0, 0)
            .HorizontalScrollBarPolicy = HorizontalScrollBarPolicy
            .VerticalScrollBarPolicy = VerticalScrollBarPolicy

            ' Draws the focused cell with a solid dark blue frame one pixel wide.
            Dim focusRenderer As New FarPoint.Win.Spread.SolidFocusIndicatorRenderer(Color.DarkBlue, 1)
            .FocusRenderer = focusRenderer

            ' The WhenAncestorOfFocused map handles keys while a child of the grid, such as an
            ' open cell editor, has focus. Mapping a keystroke to SpreadActions.None removes
            ' whatever the grid would otherwise do with it. The IsNothing check skips the block if
            ' the control returns no map.
            Dim m As FarPoint.Win.Spread.InputMap = .GetInputMap(FarPoint.Win.Spread.InputMapMode.WhenAncestorOfFocused)
            If Not IsNothing(m) Then
                m.Put(New FarPoint.Win.Spread.Keystroke(Keys.F1, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                m.Put(New FarPoint.Win.Spread.Keystroke(Keys.F2, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                m.Put(New FarPoint.Win.Spread.Keystroke(Keys.F3, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                m.Put(New FarPoint.Win.Spread.Keystroke(Keys.F4, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                m.Put(New FarPoint.Win.Spread.Keystroke(Keys.F5, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                m.Put(New FarPoint.Win.Spread.Keystroke(Keys.F6, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                m.Put(New FarPoint.Win.Spread.Keystroke(Keys.F7, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                m.Put(New FarPoint.Win.Spread.Keystroke(Keys.F8, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                m.Put(New FarPoint.Win.Spread.Keystroke(Keys.F9, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                m.Put(New FarPoint.Win.Spread.Keystroke(Keys.F10, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                m.Put(New FarPoint.Win.Spread.Keystroke(Keys.F11, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                m.Put(New FarPoint.Win.Spread.Keystroke(Keys.F12, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                m.Put(New FarPoint.Win.Spread.Keystroke(Keys.Apps, Keys.None), FarPoint.Win.Spread.SpreadActions.None)

                ' Ctrl+Y and Ctrl+Z (redo and undo) and Ctrl+C, Ctrl+X and Ctrl+V (copy, cut and
                ' paste) lose their grid actions here. So do Ctrl+Insert and Shift+Insert (copy
                ' and paste) and Escape (cancel edit).
                m.Put(New FarPoint.Win.Spread.Keystroke(Keys.Y, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)
                m.Put(New FarPoint.Win.Spread.Keystroke(Keys.Z, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)
                m.Put(New FarPoint.Win.Spread.Keystroke(Keys.C, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)
                m.Put(New FarPoint.Win.Spread.Keystroke(Keys.X, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)
                m.Put(New FarPoint.Win.Spread.Keystroke(Keys.V, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)
                m.Put(New FarPoint.Win.Spread.Keystroke(Keys.Insert, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)
                m.Put(New FarPoint.Win.Spread.Keystroke(Keys.Insert, Keys.Shift), FarPoint.Win.Spread.SpreadActions.None)
                m.Put(New FarPoint.Win.Spread.Keystroke(Keys.Escape, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
            End If
            ' The WhenFocused map covers keys while the grid itself, not an editor, has focus. It
            ' repeats the list above exactly, so any key added to or removed from one map must
            ' also change in the other. Otherwise the key behaves differently in and out of edit
            ' mode.
            Dim mn As FarPoint.Win.Spread.InputMap = .GetInputMap(FarPoint.Win.Spread.InputMapMode.WhenFocused)
            If Not IsNothing(mn) Then
                mn.Put(New FarPoint.Win.Spread.Keystroke(Keys.F1, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                mn.Put(New FarPoint.Win.Spread.Keystroke(Keys.F2, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                mn.Put(New FarPoint.Win.Spread.Keystroke(Keys.F3, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                mn.Put(New FarPoint.Win.Spread.Keystroke(Keys.F4, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                mn.Put(New FarPoint.Win.Spread.Keystroke(Keys.F5, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                mn.Put(New FarPoint.Win.Spread.Keystroke(Keys.F6, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                mn.Put(New FarPoint.Win.Spread.Keystroke(Keys.F7, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                mn.Put(New FarPoint.Win.Spread.Keystroke(Keys.F8, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                mn.Put(New FarPoint.Win.Spread.Keystroke(Keys.F9, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                mn.Put(New FarPoint.Win.Spread.Keystroke(Keys.F10, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                mn.Put(New FarPoint.Win.Spread.Keystroke(Keys.F11, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                mn.Put(New FarPoint.Win.Spread.Keystroke(Keys.F12, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                mn.Put(New FarPoint.Win.Spread.Keystroke(Keys.Apps, Keys.None), FarPoint.Win.Spread.SpreadActions.None)

                mn.Put(New FarPoint.Win.Spread.Keystroke(Keys.Y, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)
                mn.Put(New FarPoint.Win.Spread.Keystroke(Keys.Z, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)
                mn.Put(New FarPoint.Win.Spread.Keystroke(Keys.C, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)
                mn.Put(New FarPoint.Win.Spread.Keystroke(Keys.X, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)
                mn.Put(New FarPoint.Win.Spread.Keystroke(Keys.V, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)
                mn.Put(New FarPoint.Win.Spread.Keystroke(Keys.Insert, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)
                mn.Put(New FarPoint.Win.Spread.Keystroke(Keys.Insert, Keys.Shift), FarPoint.Win.Spread.SpreadActions.None)
                mn.Put(New FarPoint.Win.Spread.Keystroke(Keys.Escape, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
            End If
            'F1～ファンクションキーを無効にする=========================================================
            With .ActiveSheet
                ' A single flat RosyBrown line object serves the cell verticals and both header
                ' axes. Cell rows get no horizontal grid line here; their separation comes from
                ' the bottom edge of the default cell border set further down.
                Dim g As New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, Color.RosyBrown)
                .VerticalGridLine = g
                .ColumnHeader.VerticalGridLine = g
                .ColumnHeader.HorizontalGridLine = g
                .RowHeader.VerticalGridLine = g
                .RowHeader.HorizontalGridLine = g
                ' Pass False when the sheet already holds rows that must survive a restyle. With
                ' the default True, every existing row is removed.
                If isSetClearRowCount = True Then
                    .RowCount = 0
                End If
                ' Paints the empty area beyond the last row and column white.
                .GrayAreaBackColor = Color.White
                ' Both branches allow several selected ranges at once and differ only in how a
                ' selection is drawn. The True branch fills selected cells with SkyBlue.
                If isSelectionBackColor = True Then
                    .SelectionStyle = FarPoint.Win.Spread.SelectionStyles.SelectionColors
                    .SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.MultiRange
                    .SelectionBackColor = Color.SkyBlue
                Else
                    .SelectionStyle = FarPoint.Win.Spread.SelectionStyles.Classic
                    .SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.MultiRange
                    ' New Color yields the default structure value, Color.Empty. No explicit
                    ' selection colour is set, and the Classic style decides how selected cells
                    ' look.
                    Dim colors As New System.Drawing.Color
                    .SelectionBackColor = colors

                End If

                ' Stops the sheet from resizing columns to fit bound data, so widths set by the
                ' caller stay put.
                .DataAutoSizeColumns = False
                ' Data rows and the column header row share a default height of 18 pixels.
                .Rows.Default.Height = 18
                .ColumnHeader.Rows.Default.Height = 18
                .ColumnHeaderVisible = ColumnHeaderVisible
                .RowHeaderVisible = RowHeaderVisible
                ' The LineBorder flags are left, top, right and bottom. Only the right and bottom
                ' edges are drawn, so adjacent cells show a single line between them instead of a
                ' doubled one.
                .DefaultStyle.Border = New FarPoint.Win.LineBorder(Color.RosyBrown, 1, False, False, True, True)
                .DefaultStyle.BackColor = Color.White
                .DefaultStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
                ' ColorTranslator.FromOle reads RGB's packed value as red plus green times 256
                ' plus blue times 65536. For example, 200, 220, 240 becomes a colour with R 200, G
                ' 220 and B 240, and the defaults give white. The header colour fills four colour
                ' arguments and RosyBrown the other two.
                Dim r9 As New FarPoint.Win.Spread.CellType.EnhancedRowHeaderRenderer( _
                    ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), Color.RosyBrown, ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), _
                    ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), Color.RosyBrown)
                ' The WordWrap parameter reaches only the column header renderer. The row header
                ' renderer below is built with the same colours but never wraps.
                r9.WordWrap = WordWrap
                .ColumnHeader.DefaultStyle.Renderer = r9
                ' A zero-width border leaves header edge drawing to the renderer and the header
                ' grid lines.
                .ColumnHeader.DefaultStyle.Border = New FarPoint.Win.LineBorder(Color.RosyBrown, 0)
                .ColumnHeader.DefaultStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                .ColumnHeader.DefaultStyle.BackColor = ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB))
                .ColumnHeader.DefaultStyle.ForeColor = Color.Black
                ' The isFontSize value sets the point size of the header font only. Data cell
                ' fonts are not touched here.
                .ColumnHeader.DefaultStyle.Font = New Font("MS PGothic", isFontSize)
                Dim r9b As New FarPoint.Win.Spread.CellType.EnhancedRowHeaderRenderer( _
                    ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), Color.RosyBrown, ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), _
                    ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), Color.RosyBrown)
                r9b.WordWrap = False
                ' The row header gets the same colours, border, centring, text colour and font
                ' size as the column header.
                .RowHeader.DefaultStyle.Renderer = r9b
                .RowHeader.DefaultStyle.Border = New FarPoint.Win.LineBorder(Color.RosyBrown, 0)
                .RowHeader.DefaultStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                .RowHeader.DefaultStyle.BackColor = ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB))
                .RowHeader.DefaultStyle.ForeColor = Color.Black
                .RowHeader.DefaultStyle.Font = New Font("MS PGothic", isFontSize)
                ' The corner renderer takes the same header colour twice, with RosyBrown between.
                Dim r9d As New FarPoint.Win.Spread.CellType.EnhancedCornerRenderer( _
                    ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), Color.RosyBrown, ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)))
                .SheetCornerStyle.Renderer = r9d

                ' Like data cells, the corner draws only its right and bottom edges, so it lines
                ' up with both headers.
                .SheetCornerStyle.Border = New FarPoint.Win.LineBorder(Color.RosyBrown, 1, False, False, True, True)
                .SheetCornerStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                .SheetCornerStyle.BackColor = ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB))
                ' Corner text is white, so it is only readable if the header colour is dark.
                .SheetCornerStyle.ForeColor = Color.White

                ' This grid line is built without a colour argument, so the corner's lines use the
                ' control's default colour, not RosyBrown.
                Dim g2 As New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat)
                .SheetCornerHorizontalGridLine = g2
                .SheetCornerVerticalGridLine = g2

                ' With two alternating styles, rows 0, 2, 4 are white and rows 1, 3, 5 are Azure.
                ' When the switch is False, no alternating-row settings are written, so any set
                ' earlier remain.
                If isBackColorSetting = True Then
                    .AlternatingRows.Count = 2
                    .AlternatingRows(0).BackColor = Color.White
                    .AlternatingRows(1).BackColor = Color.Azure
                End If
            End With
        End With
    End Sub


End Class
End Namespace
