''' <summary>
''' Turns one paper setting string into a paper size and an orientation; the string is a size A5,
''' B5, B4, A4 or A3 followed by 縦 or 横. a returns the matching System.Drawing.Printing.PaperKind
''' and ignores the suffix. SetPaperDirection returns the report library's PageOrientation: Portrait
''' for 縦 and Landscape for 横. Both need an exact match, and any other text, including Nothing,
''' falls back to A4 and Portrait. Passing the same string to both keeps size and orientation
''' consistent, so "B4横" yields B4 and Landscape.
''' </summary>
Public Class SetPaperKind

    Public Shared Function a(ByVal strKind As String) As System.Drawing.Printing.PaperKind

        Select Case strKind
            Case "A5縦"
                Return System.Drawing.Printing.PaperKind.A5
            Case "A5横"
                Return System.Drawing.Printing.PaperKind.A5
            Case "B5縦"
                Return System.Drawing.Printing.PaperKind.B5
            Case "B5横"
                Return System.Drawing.Printing.PaperKind.B5
            Case "B4縦"
                Return System.Drawing.Printing.PaperKind.B4
            Case "B4横"
                Return System.Drawing.Printing.PaperKind.B4
            Case "A4縦"
                Return System.Drawing.Printing.PaperKind.A4
            Case "A4横"
                Return System.Drawing.Printing.PaperKind.A4
            Case "A3縦"
                Return System.Drawing.Printing.PaperKind.A3
            Case "A3横"
                Return System.Drawing.Printing.PaperKind.A3
            Case Else
                Return System.Drawing.Printing.PaperKind.A4

        End Select
    End Function

    Public Shared Function SetPaperDirection(ByVal strKind As String) As AdvanceSoftware.VBReport7.PageOrientation

        Select Case strKind
            Case "A5縦"
                Return AdvanceSoftware.VBReport7.PageOrientation.Portrait
            Case "A5横"
                Return AdvanceSoftware.VBReport7.PageOrientation.Landscape
            Case "B5縦"
                Return AdvanceSoftware.VBReport7.PageOrientation.Portrait
            Case "B5横"
                Return AdvanceSoftware.VBReport7.PageOrientation.Landscape
            Case "B4縦"
                Return AdvanceSoftware.VBReport7.PageOrientation.Portrait
            Case "B4横"
                Return AdvanceSoftware.VBReport7.PageOrientation.Landscape
            Case "A4縦"
                Return AdvanceSoftware.VBReport7.PageOrientation.Portrait
            Case "A4横"
                Return AdvanceSoftware.VBReport7.PageOrientation.Landscape
            Case "A3縦"
                Return AdvanceSoftware.VBReport7.PageOrientation.Portrait
            Case "A3横"
                Return AdvanceSoftware.VBReport7.PageOrientation.Landscape
            Case Else
                Return AdvanceSoftware.VBReport7.PageOrientation.Portrait
        End Select
    End Function

End Class
