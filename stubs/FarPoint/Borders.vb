' Stand-in for the commercial grid control's border types (FarPoint.Win): not the vendor's code,
' only what EvmeFen's files call, written from those call sites.
Namespace FarPoint.Win

    ''' <summary>What a cell, row or style takes as its Border; draws itself inside a cell's rectangle.</summary>
    Public MustInherit Class Border
        Friend MustOverride Sub Paint(g As Graphics, r As Rectangle)

        Friend Shared Sub PaintSides(g As Graphics, r As Rectangle, color As Color, width As Integer, inset As Integer,
                                     left As Boolean, top As Boolean, right As Boolean, bottom As Boolean)
            If width <= 0 Then Return
            Using p As New Pen(color, width)
                Dim x1 = r.Left + inset, y1 = r.Top + inset, x2 = r.Right - 1 - inset, y2 = r.Bottom - 1 - inset
                If left Then g.DrawLine(p, x1, y1, x1, y2)
                If top Then g.DrawLine(p, x1, y1, x2, y1)
                If right Then g.DrawLine(p, x2, y1, x2, y2)
                If bottom Then g.DrawLine(p, x1, y2, x2, y2)
            End Using
        End Sub
    End Class

    ''' <summary>A single line of the given colour and thickness on the chosen sides (all four by default).</summary>
    Public Class LineBorder
        Inherits Border
        Public ReadOnly Property Color As Color
        Public ReadOnly Property Thickness As Integer
        Public ReadOnly Property Left As Boolean
        Public ReadOnly Property Top As Boolean
        Public ReadOnly Property Right As Boolean
        Public ReadOnly Property Bottom As Boolean

        Public Sub New(color As Color, thickness As Integer)
            Me.New(color, thickness, True, True, True, True)
        End Sub

        Public Sub New(color As Color, thickness As Integer, left As Boolean, top As Boolean, right As Boolean, bottom As Boolean)
            Me.Color = color : Me.Thickness = thickness
            Me.Left = left : Me.Top = top : Me.Right = right : Me.Bottom = bottom
        End Sub

        Friend Overrides Sub Paint(g As Graphics, r As Rectangle)
            PaintSides(g, r, Color, Thickness, 0, Left, Top, Right, Bottom)
        End Sub
    End Class

    ''' <summary>No border at all.</summary>
    Public Class EmptyBorder
        Inherits Border
        Friend Overrides Sub Paint(g As Graphics, r As Rectangle)
        End Sub
    End Class

    ''' <summary>A border drawn with two lines on the chosen sides of a cell.</summary>
    Public Class DoubleLineBorder
        Inherits Border
        Public ReadOnly Property Color As Color
        Public ReadOnly Property Left As Boolean
        Public ReadOnly Property Top As Boolean
        Public ReadOnly Property Right As Boolean
        Public ReadOnly Property Bottom As Boolean

        Public Sub New(color As Color, left As Boolean, top As Boolean, right As Boolean, bottom As Boolean)
            Me.Color = color : Me.Left = left : Me.Top = top : Me.Right = right : Me.Bottom = bottom
        End Sub

        Friend Overrides Sub Paint(g As Graphics, r As Rectangle)
            PaintSides(g, r, Color, 1, 0, Left, Top, Right, Bottom)
            PaintSides(g, r, Color, 1, 2, Left, Top, Right, Bottom)
        End Sub
    End Class

End Namespace
