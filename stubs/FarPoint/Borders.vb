' Stand-in for the commercial grid control's border types (FarPoint.Win): not the vendor's code,
' only what EvmeFen's files call, written from those call sites.
Namespace FarPoint.Win

    ''' <summary>A border drawn with two lines on the chosen sides of a cell.</summary>
    Public Class DoubleLineBorder
        Public ReadOnly Property Color As Color
        Public ReadOnly Property Left As Boolean
        Public ReadOnly Property Top As Boolean
        Public ReadOnly Property Right As Boolean
        Public ReadOnly Property Bottom As Boolean

        Public Sub New(color As Color, left As Boolean, top As Boolean, right As Boolean, bottom As Boolean)
            Me.Color = color : Me.Left = left : Me.Top = top : Me.Right = right : Me.Bottom = bottom
        End Sub
    End Class

End Namespace
