' Stand-in for the commercial grid control (FarPoint.Win.Spread.FpSpread and the small types it takes):
' not the vendor's code, only what EvmeFen's files call, written from those call sites. The control
' holds one sheet and its key maps, draws a plain grid of the sheet's cells, and selects the cell,
' row or column under a mouse click.
Imports System.Windows.Forms
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model

Namespace FarPoint.Win.Spread

    Public Enum SplitBoxPolicy
        Never
        Always
    End Enum

    Public Enum ScrollBarPolicy
        AsNeeded
        Always
    End Enum

    Public Enum InputMapMode
        WhenFocused = 0
        WhenAncestorOfFocused = 1
    End Enum

    Public Enum SpreadActions
        None
        ClipboardCopy
        ClipboardCopyValues
        ClipboardPasteValues
        ClearSelectedCellsData
        MoveToNextRowWrap
        MoveToPreviousRowWrap
        MoveToNextColumnWrap
        MoveToPreviousColumnWrap
    End Enum

    Public Enum GridLineType
        Flat
    End Enum

    Public Enum SelectionStyles
        [Default]
        Classic
        ColorBorder
        SelectionColors
        SelectionRenderer
        SelectionUI
    End Enum

    Public Enum CellHorizontalAlignment
        Left
        Center
        Right
    End Enum

    Public Enum CellVerticalAlignment
        Top
        Center
    End Enum

    Public Enum OperationMode
        Normal
        RowMode
    End Enum

    ''' <summary>A key with its modifier keys.</summary>
    Public Structure Keystroke
        Public ReadOnly KeyCode As Keys
        Public ReadOnly Modifiers As Keys

        Public Sub New(keyCode As Keys, modifiers As Keys)
            Me.KeyCode = keyCode : Me.Modifiers = modifiers
        End Sub
    End Structure

    ''' <summary>Which action a keystroke runs.</summary>
    Public Class InputMap
        Private ReadOnly _map As New Dictionary(Of Keystroke, SpreadActions)

        Public Sub Put(ks As Keystroke, action As SpreadActions)
            _map(ks) = action
        End Sub

        ''' <summary>The action put for ks; None when nothing was.</summary>
        Public Function [Get](ks As Keystroke) As SpreadActions
            Dim a As SpreadActions
            Return If(_map.TryGetValue(ks, a), a, SpreadActions.None)
        End Function
    End Class

    Public Class GridLine
        Public ReadOnly Property Type As GridLineType
        Public ReadOnly Property Color As Color

        Public Sub New(type As GridLineType)
            Me.New(type, Color.LightGray)
        End Sub

        Public Sub New(type As GridLineType, color As Color)
            Me.Type = type : Me.Color = color
        End Sub
    End Class

    ''' <summary>Draws the active cell's outline.</summary>
    Public Class SolidFocusIndicatorRenderer
        Public ReadOnly Property Color As Color
        Public ReadOnly Property Thickness As Integer

        Public Sub New(color As Color, thickness As Integer)
            Me.Color = color : Me.Thickness = thickness
        End Sub
    End Class

    ''' <summary>How one cell is drawn: what PaintCell receives.</summary>
    Public Class Appearance
        Public Property BackColor As Color = Color.White
        Public Property ForeColor As Color = Color.Black
        Public Property SelectionBackColor As Color = Color.LightBlue
        Public Property Font As Font
        Public Property HorizontalAlignment As CellHorizontalAlignment
        Public Property VerticalAlignment As CellVerticalAlignment = CellVerticalAlignment.Center
    End Class

    Public Class ChildViewCreatedEventArgs
        Inherits EventArgs
        Public ReadOnly Property SheetView As SheetView

        Public Sub New(sheetView As SheetView)
            Me.SheetView = sheetView
        End Sub
    End Class

    Public Class FpSpread
        Inherits Control

        Private Const RowHeaderWidth As Integer = 40
        Private Shared ReadOnly PlainType As New GeneralCellType()
        ''' <summary>
        ''' Both maps start empty, and the control never reads them when a key is pressed, so no
        ''' keystroke runs an action here; the library fills its maps with default keystrokes and
        ''' runs the mapped action.
        ''' </summary>
        Private ReadOnly _maps As InputMap() = {New InputMap(), New InputMap()}

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
        End Sub

        Public ReadOnly Property ActiveSheet As New SheetView()
        Public Property EditModeReplace As Boolean
        Public Property EditModePermanent As Boolean
        Public Property ColumnSplitBoxPolicy As SplitBoxPolicy
        Public Property RowSplitBoxPolicy As SplitBoxPolicy
        Public Property BorderStyle As System.Windows.Forms.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        ''' <summary>
        ''' The scroll bar and split box policies are only stored. No scroll bars or split boxes are
        ''' drawn and the view never scrolls, so rows and columns past the control's edge cannot be
        ''' reached, unlike the library.
        ''' </summary>
        Public Property HorizontalScrollBarPolicy As ScrollBarPolicy
        Public Property VerticalScrollBarPolicy As ScrollBarPolicy
        Public Property FocusRenderer As SolidFocusIndicatorRenderer

        Public Function GetInputMap(mode As InputMapMode) As InputMap
            Return _maps(mode)
        End Function

        ''' <summary>Left edges of the columns (hidden ones have no width), then the right edge of the last.</summary>
        Private Function ColumnEdges() As Integer()
            Dim s = ActiveSheet
            Dim xs(s.ColumnCount) As Integer
            xs(0) = If(s.RowHeader.Visible, RowHeaderWidth, 0)
            For c = 0 To s.ColumnCount - 1
                xs(c + 1) = xs(c) + If(s.Columns(c).Visible, CInt(s.Columns(c).Width), 0)
            Next
            Return xs
        End Function

        Private Function RowEdges() As Integer()
            Dim s = ActiveSheet
            Dim ys(s.RowCount) As Integer
            ys(0) = If(s.ColumnHeader.Visible, CInt(s.ColumnHeader.Rows(0).Height), 0)
            For r = 0 To s.RowCount - 1
                ys(r + 1) = ys(r) + CInt(s.Rows(r).Height)
            Next
            Return ys
        End Function

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim s = ActiveSheet, g = e.Graphics
            Dim xs = ColumnEdges(), ys = RowEdges()
            g.Clear(s.GrayAreaBackColor)
            Dim header = s.ColumnHeader.DefaultStyle
            If s.ColumnHeader.Visible Then
                For c = 0 To s.ColumnCount - 1
                    ' Unnamed headers wrap back to A after Z, so column 26 shows A again, whereas
                    ' the library goes on with AA, AB.
                    Dim label = If(s.ColumnHeader.Cells(0, c).Value, ChrW(AscW("A"c) + c Mod 26))
                    PaintPlain(g, Rectangle.FromLTRB(xs(c), 0, xs(c + 1), ys(0)), header, label, s.ColumnHeader.VerticalGridLine)
                Next
            End If
            If s.RowHeader.Visible Then
                For r = 0 To s.RowCount - 1
                    If ys(r) > Height Then Exit For
                    PaintPlain(g, Rectangle.FromLTRB(0, ys(r), xs(0), ys(r + 1)), s.RowHeader.DefaultStyle, r + 1, s.RowHeader.HorizontalGridLine)
                Next
            End If
            Dim covered As New HashSet(Of Long)
            For r = 0 To s.RowCount - 1
                If ys(r) > Height Then Exit For
                For c = 0 To s.ColumnCount - 1
                    If xs(c) > Width Then Exit For
                    If xs(c + 1) = xs(c) OrElse ys(r + 1) = ys(r) OrElse covered.Contains(CLng(r) << 32 Or c) Then Continue For
                    Dim cell = s.Cells(r, c)
                    Dim r2 = Math.Min(s.RowCount, r + Math.Max(1, cell.RowSpan)), c2 = Math.Min(s.ColumnCount, c + Math.Max(1, cell.ColumnSpan))
                    For rr = r To r2 - 1
                        For cc = c To c2 - 1
                            covered.Add(CLng(rr) << 32 Or cc)
                        Next
                    Next
                    Dim rect = Rectangle.FromLTRB(xs(c), ys(r), xs(c2), ys(r2))
                    Dim back = cell.BackColor
                    If back.IsEmpty AndAlso s.AlternatingRows.Count > 0 Then back = s.AlternatingRows(r Mod s.AlternatingRows.Count).BackColor
                    If back.IsEmpty Then back = s.DefaultStyle.BackColor
                    Dim look As New Appearance With {.BackColor = back, .ForeColor = If(s.DefaultStyle.ForeColor.IsEmpty, Color.Black, s.DefaultStyle.ForeColor),
                        .SelectionBackColor = s.SelectionBackColor, .Font = If(cell.Font, If(s.DefaultStyle.Font, Font)),
                        .HorizontalAlignment = cell.HorizontalAlignment, .VerticalAlignment = cell.VerticalAlignment}
                    Dim ct = If(s.GetCellType(r, c), PlainType)
                    ct.PaintCell(g, rect, look, cell.Value, s.IsSelected(r, c), cell.Locked, 1.0F)
                    Using pv As New Pen(s.VerticalGridLine.Color), ph As New Pen(s.HorizontalGridLine.Color)
                        g.DrawLine(pv, rect.Right - 1, rect.Top, rect.Right - 1, rect.Bottom - 1)
                        g.DrawLine(ph, rect.Left, rect.Bottom - 1, rect.Right - 1, rect.Bottom - 1)
                    End Using
                    Dim b = If(cell.Border, If(s.Rows(r).Border, s.DefaultStyle.Border))
                    If b IsNot Nothing Then b.Paint(g, rect)
                Next
            Next
            If FocusRenderer IsNot Nothing AndAlso s.ActiveRowIndex < s.RowCount AndAlso s.ActiveColumnIndex < s.ColumnCount Then
                Dim f = Rectangle.FromLTRB(xs(s.ActiveColumnIndex), ys(s.ActiveRowIndex), xs(s.ActiveColumnIndex + 1), ys(s.ActiveRowIndex + 1))
                FarPoint.Win.Border.PaintSides(g, f, FocusRenderer.Color, FocusRenderer.Thickness, 0, True, True, True, True)
            End If
        End Sub

        Private Sub PaintPlain(g As Graphics, r As Rectangle, style As StyleInfo, value As Object, line As GridLine)
            PlainType.PaintCell(g, r, New Appearance With {.BackColor = style.BackColor, .ForeColor = If(style.ForeColor.IsEmpty, Color.Black, style.ForeColor),
                                .Font = If(style.Font, Font), .HorizontalAlignment = CellHorizontalAlignment.Center}, value, False, True, 1.0F)
            Using p As New Pen(If(line Is Nothing, Color.Gray, line.Color))
                g.DrawRectangle(p, r.Left, r.Top, r.Width - 1, r.Height - 1)
            End Using
        End Sub

        ''' <summary>A click selects the cell (the row on the row header, the column on the column header); Ctrl adds to the selection.</summary>
        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            Focus()
            Dim s = ActiveSheet, xs = ColumnEdges(), ys = RowEdges()
            Dim c = If(e.X < xs(0), -1, Array.FindLastIndex(xs, Function(x) x <= e.X))
            Dim r = If(e.Y < ys(0), -1, Array.FindLastIndex(ys, Function(y) y <= e.Y))
            If c >= s.ColumnCount OrElse r >= s.RowCount OrElse (r = -1 AndAlso c = -1) Then Return
            ' OperationMode is not consulted, so a click in RowMode still selects one cell where
            ' the library selects the whole row; no click events are raised either.
            If (ModifierKeys And Keys.Control) = 0 OrElse s.SelectionPolicy <> SelectionPolicy.MultiRange Then s.ClearSelection()
            If r >= 0 Then s.ActiveRowIndex = r
            If c >= 0 Then s.ActiveColumnIndex = c
            s.AddSelection(r, c, If(r = -1, -1, 1), If(c = -1, -1, 1))
            Invalidate()
        End Sub
    End Class

End Namespace
