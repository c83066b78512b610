' Stand-in for the commercial Excel report engine's enums (AdvanceSoftware.VBReport7): not the
' vendor's code, only the members EvmeFen's report helpers use, written from those call sites.
' HorizontalAlignment is NPOI's alignment plus 20 (21 left, 22 centre, 23 right, 27 distributed);
' VerticalAlignment is NPOI's; PageCenter and FontStyle are flags.
Namespace AdvanceSoftware.VBReport7

    Public Enum PageOrientation
        NoDefine = -2
        Portrait = 1
        Landscape = 2
    End Enum

    Public Enum PageOrder
        TopThenOver = 0
    End Enum

    <Flags>
    Public Enum PageCenter
        Horz = 1
        Horizontal = 1
        Vert = 2
        Both = 3
    End Enum

    <Flags>
    Public Enum FontStyle
        Regular = 0
    End Enum

    Public Enum HorizontalAlignment
        Left = 21
        Center = 22
        Right = 23
    End Enum

    Public Enum VerticalAlignment
        Center = 1
        Bottom = 2
    End Enum

End Namespace
