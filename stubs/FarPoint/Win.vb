' Stand-in for the commercial grid control's shared types (FarPoint.Win): not the vendor's code,
' only what EvmeFen's files call, written from those call sites.
Namespace FarPoint.Win

    ''' <summary>A button face; the header renderers are kinds of it.</summary>
    Public Class FpButton
        Public Property WordWrap As Boolean
    End Class

    Public Enum RadioOrientation
        Horizontal
    End Enum

    Public Enum AutoSearch
        SingleCharacter
        MultiWordCycle
        [Single]
    End Enum

    Public Enum ButtonAlign
        Right
        Left
        Auto
    End Enum

    Public Enum ComboCharacterSet
        Both
        [Default]
        Include
    End Enum

    Public Enum ListAlignment
        Left
    End Enum

End Namespace

Namespace FarPoint.Win.SuperEdit

    Public Enum AcceptsArrowKeys
        None
        Exclusive
        Both
    End Enum

End Namespace
