' Stand-in for the commercial grid control's cell types (FarPoint.Win.Spread.CellType): not the
' vendor's code, only what EvmeFen's files call, written from those call sites. Each type holds its
' settings; all of them paint their value as plain text.
Imports FarPoint.Win.Spread

Namespace FarPoint.Win.Spread.CellType

    Public Enum CharacterSet
        AlphaNumeric
        AllIME
        SingleByte
        Unspecified
        Ascii
        [Char]
    End Enum

    Public Enum EditorValue
        Text
        ItemData
        Index
    End Enum

    Public Enum LeadingZero
        No
        Yes
    End Enum

    Public Enum DateTimeFormat
        Time
        UserDefinedFormat
        TimeOnly
        UserDefined
    End Enum

    ''' <summary>What a cell or column takes as its CellType.</summary>
    Public MustInherit Class BaseCellType
        ''' <summary>The type's own name ("TextCellType"), which callers switch on.</summary>
        Public Overrides Function ToString() As String
            Return [GetType]().Name
        End Function

        ''' <summary>
        ''' isLocked and zoomFactor are never read here, so nothing scales with zoom, unlike the
        ''' library, which draws at the given zoom factor.
        ''' </summary>
        Public Overridable Sub PaintCell(ByVal g As Graphics, ByVal r As Rectangle, ByVal appearance As Appearance, ByVal value As Object,
                                         ByVal isSelected As Boolean, ByVal isLocked As Boolean, ByVal zoomFactor As Single)
            If appearance Is Nothing Then appearance = New Appearance()
            Using b As New SolidBrush(If(isSelected, appearance.SelectionBackColor, appearance.BackColor))
                If b.Color <> Color.Empty Then g.FillRectangle(b, r)
            End Using
            If value Is Nothing OrElse IsDBNull(value) Then Return
            Using f As New StringFormat(), fore As New SolidBrush(appearance.ForeColor)
                f.Alignment = If(appearance.HorizontalAlignment = CellHorizontalAlignment.Right, StringAlignment.Far,
                                 If(appearance.HorizontalAlignment = CellHorizontalAlignment.Center, StringAlignment.Center, StringAlignment.Near))
                f.LineAlignment = If(appearance.VerticalAlignment = CellVerticalAlignment.Top, StringAlignment.Near, StringAlignment.Center)
                g.DrawString(value.ToString(), If(appearance.Font, SystemFonts.DefaultFont), fore, r, f)
            End Using
        End Sub
    End Class

    Public Class GeneralCellType
        Inherits BaseCellType
    End Class

    Public Class EditBaseCellType
        Inherits GeneralCellType
        Public Property WordWrap As Boolean
    End Class

    Public Class TextCellType
        Inherits EditBaseCellType
        ''' <summary>Characters a paste keeps: a positive number unless a caller sets one, as in the library.</summary>
        Public Property MaxLength As Integer = 255
        Public Property CharacterSet As CharacterSet = CharacterSet.AllIME
    End Class

    Public Class NumberCellType
        Inherits EditBaseCellType
        Public Property DecimalPlaces As Integer
        Public Property MaximumValue As Double = Double.MaxValue
        Public Property MinimumValue As Double = Double.MinValue
        Public Property NegativeRed As Boolean
    End Class

    Public Class CurrencyCellType
        Inherits EditBaseCellType
        Public Property DecimalPlaces As Integer
        Public Property MaximumValue As Decimal = Decimal.MaxValue
        Public Property MinimumValue As Decimal = Decimal.MinValue
        Public Property NegativeRed As Boolean
        Public Property Separator As String
        Public Property ShowCurrencySymbol As Boolean
        Public Property ShowSeparator As Boolean
        Public Property LeadingZero As LeadingZero = LeadingZero.Yes
        Public Property FixedPoint As Boolean
    End Class

    Public Class DateTimeCellType
        Inherits EditBaseCellType
        Public Property AMString As String
        Public Property PMString As String
        Public Property MinimumDate As Date = Date.MinValue
        Public Property MaximumDate As Date = Date.MaxValue
        Public Property DateSeparator As String = "/"
        Public Property TimeSeparator As String = ":"
        Public Property TimeDefault As Date
        Public Property SpinButton As Boolean
        Public Property DateTimeFormat As DateTimeFormat
        Public Property UserDefinedFormat As String
    End Class

    Public Class CheckBoxCellType
        Inherits GeneralCellType
        Public Property TextTrue As String
        Public Property TextFalse As String
    End Class

    Public Class ButtonCellType
        Inherits GeneralCellType
        Public Property Text As String
        Public Property Picture As Image
    End Class

    Public Class ComboBoxCellType
        Inherits GeneralCellType
        Public Property Items As String()
        Public Property ItemData As String()
        Public Property EditorValue As EditorValue
        Public Property AcceptsArrowKeys As FarPoint.Win.SuperEdit.AcceptsArrowKeys
        Public Property AutoSearch As FarPoint.Win.AutoSearch
        Public Property ButtonAlign As FarPoint.Win.ButtonAlign
        Public Property CharacterCasing As System.Windows.Forms.CharacterCasing
        Public Property CharacterSet As FarPoint.Win.ComboCharacterSet
        Public Property Editable As Boolean
        Public Property ListAlignment As FarPoint.Win.ListAlignment
        Public Property ListOffset As Integer
        Public Property ListWidth As Integer = -1
        Public Property MaxDrop As Integer = 8
        Public Property MaxLength As Integer
    End Class

    Public Class MultiOptionCellType
        Inherits GeneralCellType
        Public Property Items As String()
        Public Property ItemData As String()
        Public Property EditorValue As EditorValue
        Public Property Orientation As FarPoint.Win.RadioOrientation
    End Class

    ''' <summary>Header renderer; the stand-in draws plain headers.</summary>
    Public Class EnhancedRowHeaderRenderer
        Inherits FarPoint.Win.FpButton
        ''' <summary>
        ''' The six colours are dropped, and nothing paints with this renderer, unlike the library,
        ''' which draws the row headers with them.
        ''' </summary>
        Public Sub New(c1 As Color, c2 As Color, c3 As Color, c4 As Color, c5 As Color, c6 As Color)
        End Sub
    End Class

    ''' <summary>Sheet corner renderer; the stand-in draws a plain corner.</summary>
    Public Class EnhancedCornerRenderer
        ''' <summary>
        ''' The three colours are dropped as well, and the corner is never painted with them.
        ''' </summary>
        Public Sub New(c1 As Color, c2 As Color, c3 As Color)
        End Sub
    End Class

End Namespace
