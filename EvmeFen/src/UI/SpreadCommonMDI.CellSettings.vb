' Shared helpers that set up FarPoint Spread cells and columns for this MDI form. Each cell or
' column helper builds a new cell type object (text, number, currency, date/time, combo box or
' button) and sets its formatting rules. It then assigns that object to the given Cell or Column
' and copies the value, lock state, alignment, spans and font onto the target. Spans, formulas and
' numeric limits are written only when the caller passes a value different from the default, so
' existing settings on the target survive. The helpers in the region at the end set focus
' indicators on a pair of spreads, decide whether the active cell stays in permanent edit mode,
' and paint highlight back colours.
Option Strict Off

Imports System.Drawing.Printing
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

Namespace UI
Partial Public Class SpreadCommonMDI

    ''' <summary>
    ''' Makes the cell a text cell and writes fpValue into it. A new TextCellType is created on
    ''' every call, so no two cells configured here share one cell-type instance, and changing one
    ''' cell's type later does not affect another. FontSize is a Decimal and is converted to Single
    ''' for the font; the default 11.25 converts exactly. MaxLength and CharaSet are passed to the
    ''' cell type unchanged, so their meaning at 0 or SingleByte is whatever TextCellType gives
    ''' them.
    ''' </summary>
    Public Shared Sub TextCellSettings _
        (
         ByRef fpCell As Cell _
         , ByVal fpValue As Object _
         , Optional ByVal isLocked As Boolean = False _
         , Optional ByVal MaxLength As Integer = 0 _
         , Optional ByVal HAlign As FarPoint.Win.Spread.CellHorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left _
         , Optional ByVal VAlign As FarPoint.Win.Spread.CellVerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center _
         , Optional ByVal AllowWrap As Boolean = False _
         , Optional ByVal RowSpan As Integer = 1 _
         , Optional ByVal ColSpan As Integer = 1 _
         , Optional ByVal isPFont As Boolean = False _
         , Optional ByVal FontSize As Decimal = 11.25 _
         , Optional ByVal CharaSet As CellType.CharacterSet = CellType.CharacterSet.SingleByte _
         )
        '************************************************************************************************/
        '* 関数名     :  テキストセルの共通属性
        '* 機能       :  テキストセルの共通属性
        '************************************************************************************************/
        Dim objTextCell As New FarPoint.Win.Spread.CellType.TextCellType
        ' The cell type is fully configured before it is attached to the cell, so the cell never
        ' holds a half-set type.
        With objTextCell
            .WordWrap = AllowWrap
            .MaxLength = MaxLength
            .CharacterSet = CharaSet
        End With

        With fpCell
            ' The cell type is assigned before Value, and every cell helper here keeps that order,
            ' so the value is stored under the new type rather than under whatever type the cell
            ' had before.
            .CellType = objTextCell
            .Value = fpValue
            .Locked = isLocked
            .HorizontalAlignment = HAlign
            .VerticalAlignment = VAlign
            ' A span is written only when it is greater than 1. A value of 1, 0 or a negative
            ' number leaves the cell's current span untouched, so this helper can create or widen
            ' a merge but never removes one. For example, RowSpan = 3 sets a three-row span, while
            ' a later call with RowSpan = 1 leaves that three-row span in place.
            If RowSpan > 1 Then
                .RowSpan = RowSpan
            End If
            If ColSpan > 1 Then
                .ColumnSpan = ColSpan
            End If
            ' isPFont only chooses between two face names; the size always comes from FontSize. A
            ' new Font object is created for each cell.
            If isPFont Then
                .Font = New System.Drawing.Font("MS PGothic", CType(FontSize, Single))
            Else
                .Font = New System.Drawing.Font("MS UI Gothic", CType(FontSize, Single))
            End If
        End With
    End Sub

    ''' <summary>
    ''' Applies the same formatting as TextCellSettings but never writes Value, so a cell that
    ''' already holds text can be restyled or relocked without losing its content.
    ''' </summary>
    Public Shared Sub TextCellSettings2 _
    (
     ByRef fpCell As Cell _
     , Optional ByVal isLocked As Boolean = False _
     , Optional ByVal MaxLength As Integer = 0 _
     , Optional ByVal HAlign As FarPoint.Win.Spread.CellHorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left _
     , Optional ByVal VAlign As FarPoint.Win.Spread.CellVerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center _
     , Optional ByVal AllowWrap As Boolean = False _
     , Optional ByVal RowSpan As Integer = 1 _
     , Optional ByVal ColSpan As Integer = 1 _
     , Optional ByVal isPFont As Boolean = False _
     , Optional ByVal FontSize As Decimal = 11.25 _
     , Optional ByVal CharaSet As CellType.CharacterSet = CellType.CharacterSet.SingleByte _
     )
        '************************************************************************************************/
        '* 関数名     :  テキストセルの共通属性
        '* 機能       :  テキストセルの共通属性
        '************************************************************************************************/
        Dim objTextCell As New FarPoint.Win.Spread.CellType.TextCellType
        With objTextCell
            .WordWrap = AllowWrap
            .MaxLength = MaxLength
            .CharacterSet = CharaSet
        End With

        With fpCell
            .CellType = objTextCell
            .Locked = isLocked
            .HorizontalAlignment = HAlign
            .VerticalAlignment = VAlign
            ' The same span rule holds here: only values above 1 are applied, and smaller values
            ' leave any existing merge as it is.
            If RowSpan > 1 Then
                .RowSpan = RowSpan
            End If
            If ColSpan > 1 Then
                .ColumnSpan = ColSpan
            End If
            If isPFont Then
                .Font = New System.Drawing.Font("MS PGothic", CType(FontSize, Single))
            Else
                .Font = New System.Drawing.Font("MS UI Gothic", CType(FontSize, Single))
            End If
        End With
    End Sub

    ''' <summary>
    ''' Makes the cell a number cell showing DecSize decimal places, with negative values drawn in
    ''' red. fpValue arrives as a String and is stored as-is, so the NumberCellType decides how that
    ''' text is read. The defaults Double.MaxValue and Double.MinValue act as "no limit" markers and
    ''' are never written into the cell type.
    ''' </summary>
    Public Shared Sub NumberCellSettings _
        (
         ByRef fpCell As Cell _
         , ByVal fpValue As String _
         , Optional ByVal isLocked As Boolean = False _
         , Optional ByVal DecSize As Integer = 0 _
         , Optional ByVal MaxValue As Double = Double.MaxValue _
         , Optional ByVal MinValue As Double = Double.MinValue _
         , Optional ByVal HAlign As FarPoint.Win.Spread.CellHorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right _
         , Optional ByVal VAlign As FarPoint.Win.Spread.CellVerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center _
         , Optional ByVal AllowWrap As Boolean = False _
         , Optional ByVal RowSpan As Integer = 1 _
         , Optional ByVal ColSpan As Integer = 1 _
         , Optional ByVal isPFont As Boolean = False _
         , Optional ByVal FontSize As Decimal = 11.25 _
         )
        '************************************************************************************************/
        '* 関数名     :  数値セルの共通属性
        '* 機能       :  数値セルの共通属性
        '************************************************************************************************/
        Dim objNumCell As New FarPoint.Win.Spread.CellType.NumberCellType
        With objNumCell
            .WordWrap = AllowWrap
            .DecimalPlaces = DecSize

            ' Limits are compared with the marker values through Equals. For example, MaxValue =
            ' 100 sets MaximumValue to 100, while omitting the argument leaves NumberCellType's
            ' own maximum. Double.MinValue is the most negative double, not the smallest positive
            ' one, so MinValue = 0 is a real limit and is applied.
            If MaxValue.Equals(Double.MaxValue) = False Then
                .MaximumValue = MaxValue
            End If
            If MinValue.Equals(Double.MinValue) = False Then
                .MinimumValue = MinValue
            End If

            ' Red display of negative numbers is applied for every caller; no parameter turns it
            ' off.
            .NegativeRed = True 'マイナス値は赤色
        End With

        With fpCell
            .CellType = objNumCell
            .Value = fpValue
            .Locked = isLocked
            .HorizontalAlignment = HAlign
            .VerticalAlignment = VAlign
            If RowSpan > 1 Then
                .RowSpan = RowSpan
            End If
            If ColSpan > 1 Then
                .ColumnSpan = ColSpan
            End If
            If isPFont Then
                .Font = New System.Drawing.Font("MS Gothic", CType(FontSize, Single))
            Else
                .Font = New System.Drawing.Font("MS UI Gothic", CType(FontSize, Single))
            End If
        End With
    End Sub

    ''' <summary>
    ''' Makes the cell a currency cell with a comma thousands separator, no currency symbol and
    ''' negatives in red. Unlike the number helper, both limits are always written, and they default
    ''' to plus and minus 999999999999. ShowZero and InputZero together decide how a zero value is
    ''' displayed and whether it is stored at all.
    ''' </summary>
    Public Shared Sub CurrencyCellSettings _
        (
         ByRef fpCell As Cell _
         , ByVal fpValue As Decimal _
         , Optional ByVal isLocked As Boolean = False _
         , Optional ByVal DecSize As Integer = 0 _
         , Optional ByVal MaxValue As Decimal = 999999999999 _
         , Optional ByVal MinValue As Decimal = -999999999999 _
         , Optional ByVal HAlign As FarPoint.Win.Spread.CellHorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right _
         , Optional ByVal VAlign As FarPoint.Win.Spread.CellVerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center _
         , Optional ByVal AllowWrap As Boolean = False _
         , Optional ByVal RowSpan As Integer = 1 _
         , Optional ByVal ColSpan As Integer = 1 _
         , Optional ByVal FormulaString As String = "" _
         , Optional ByVal isPFont As Boolean = False _
         , Optional ByVal FontSize As Decimal = 11.25 _
         , Optional ByVal ShowZero As Boolean = True _
         , Optional ByVal InputZero As Boolean = True _
         )
        '************************************************************************************************/
        '* Name       :  CurrencyCellSettings    ''通貨セルの共通属性
        '************************************************************************************************/
        Dim objCurrCell As New FarPoint.Win.Spread.CellType.CurrencyCellType
        With objCurrCell
            .WordWrap = AllowWrap
            .DecimalPlaces = DecSize
            .MaximumValue = MaxValue
            .MinimumValue = MinValue

            .NegativeRed = True 'マイナス値は赤色
            .Separator = "," ', 区切り
            .ShowCurrencySymbol = False
            .ShowSeparator = True

            ' Zero suppression here depends on the value at set-up time. Only ShowZero = False
            ' together with fpValue = 0 turns off the leading zero and fixed point. A cell set up
            ' with 1500 keeps the type's default formatting even if it is later edited to 0;
            ' CurrencyCellSettings2 decides from ShowZero alone. Both sides of And are evaluated,
            ' which is harmless here because both are plain comparisons.
            If ShowZero = False And fpValue = 0 Then
                .LeadingZero = FarPoint.Win.Spread.CellType.LeadingZero.No
                .FixedPoint = False
            End If
        End With

        With fpCell
            .CellType = objCurrCell
            .Value = fpValue
            ' A zero is cleared to Nothing only when ShowZero is False, InputZero is True and the
            ' cell is unlocked. Locked cells and non-zero values keep what was written just above.
            If ShowZero = False And fpValue = 0 And InputZero = True And isLocked = False Then
                .Value = Nothing
            End If
            ' Locked is written after the clearing check. That check reads the isLocked parameter,
            ' not the cell's previous lock state.
            .Locked = isLocked
            .HorizontalAlignment = HAlign
            .VerticalAlignment = VAlign
            ' An empty FormulaString leaves any formula already on the cell. A non-empty one is
            ' set after Value, so both end up on the cell.
            If FormulaString <> "" Then
                .Formula = FormulaString
            End If
            ' As in the other cell helpers, spans are applied only when they are above 1.
            If RowSpan > 1 Then
                .RowSpan = RowSpan
            End If
            If ColSpan > 1 Then
                .ColumnSpan = ColSpan
            End If
            If isPFont Then
                .Font = New System.Drawing.Font("MS UI Gothic", CType(FontSize, Single))
            Else
                .Font = New System.Drawing.Font("MS UI Gothic", CType(FontSize, Single))
            End If
        End With
    End Sub

    ''' <summary>
    ''' Currency cell like CurrencyCellSettings, but leading zero and fixed point are set for every
    ''' value.
    ''' </summary>
    Public Shared Sub CurrencyCellSettings2 _
        (
         ByRef fpCell As Cell _
         , ByVal fpValue As Decimal _
         , Optional ByVal isLocked As Boolean = False _
         , Optional ByVal DecSize As Integer = 0 _
         , Optional ByVal MaxValue As Decimal = 999999999999 _
         , Optional ByVal MinValue As Decimal = -999999999999 _
         , Optional ByVal HAlign As FarPoint.Win.Spread.CellHorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right _
         , Optional ByVal VAlign As FarPoint.Win.Spread.CellVerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center _
         , Optional ByVal AllowWrap As Boolean = False _
         , Optional ByVal RowSpan As Integer = 1 _
         , Optional ByVal ColSpan As Integer = 1 _
         , Optional ByVal FormulaString As String = "" _
         , Optional ByVal isPFont As Boolean = False _
         , Optional ByVal FontSize As Decimal = 11.25 _
         , Optional ByVal ShowZero As Boolean = True _
         , Optional ByVal InputZero As Boolean = True _
         )
        '************************************************************************************************/
        '* Name       :  CurrencyCellSettings2    ''通貨セルの共通属性
        '************************************************************************************************/
        Dim objCurrCell As New FarPoint.Win.Spread.CellType.CurrencyCellType
        ' Same currency formatting as CurrencyCellSettings. The difference is that zero formatting
        ' is chosen from ShowZero alone, so every value gets an explicit LeadingZero and
        ' FixedPoint setting.
        With objCurrCell
            .WordWrap = AllowWrap
            .DecimalPlaces = DecSize
            .MaximumValue = MaxValue
            .MinimumValue = MinValue

            .NegativeRed = True 'マイナス値は赤色
            .Separator = "," ', 区切り
            .ShowCurrencySymbol = False
            .ShowSeparator = True

            ' With ShowZero = False, even a value such as 1500 gets LeadingZero.No and FixedPoint
            ' = False. The same call to CurrencyCellSettings would keep the type defaults for 1500
            ' and change them only for 0.
            If ShowZero = False Then
                .LeadingZero = FarPoint.Win.Spread.CellType.LeadingZero.No
                .FixedPoint = False
            Else
                .LeadingZero = FarPoint.Win.Spread.CellType.LeadingZero.Yes
                .FixedPoint = True
            End If
        End With

        With fpCell
            .CellType = objCurrCell
            .Value = fpValue
            ' Same clearing rule as CurrencyCellSettings. ShowZero = False, fpValue = 0, InputZero
            ' = True and an unlocked cell leave the cell empty. If isLocked is True, or InputZero
            ' is False, the 0 stays stored and is only formatted.
            If ShowZero = False And fpValue = 0 And InputZero = True And isLocked = False Then
                .Value = Nothing
            End If
            .Locked = isLocked
            .HorizontalAlignment = HAlign
            .VerticalAlignment = VAlign
            If FormulaString <> "" Then
                .Formula = FormulaString
            End If
            If RowSpan > 1 Then
                .RowSpan = RowSpan
            End If
            If ColSpan > 1 Then
                .ColumnSpan = ColSpan
            End If
            If isPFont Then
                .Font = New System.Drawing.Font("MS UI Gothic", CType(FontSize, Single))
            Else
                .Font = New System.Drawing.Font("MS UI Gothic", CType(FontSize, Single))
            End If
        End With
    End Sub

    ''' <summary>
    ''' Makes the cell a date/time cell with fpValue as its value. fpValue is a non-nullable Date,
    ''' so it cannot carry an empty value; passing Nothing gives Date's default of year 1, which
    ''' lies below the 1951 lower bound set here. Use DateNullCellSettings for a blank date cell.
    ''' </summary>
    Public Shared Sub DateCellSettings _
        (
         ByRef fpCell As Cell _
         , ByVal fpValue As Date _
         , Optional ByVal isLocked As Boolean = False _
         , Optional ByVal HAlign As FarPoint.Win.Spread.CellHorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left _
         , Optional ByVal VAlign As FarPoint.Win.Spread.CellVerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center _
         , Optional ByVal AllowWrap As Boolean = False _
         , Optional ByVal RowSpan As Integer = 1 _
         , Optional ByVal ColSpan As Integer = 1 _
         , Optional ByVal isPFont As Boolean = False _
         , Optional ByVal FontSize As Decimal = 11.25 _
         )
        '************************************************************************************************/
        '* Name       :  DateCellSettings        ''日付型セルの共通属性
        '************************************************************************************************/
        Dim objDateCell As New FarPoint.Win.Spread.CellType.DateTimeCellType
        With objDateCell
            ' Empty AM and PM markers mean no morning or afternoon text is shown.
            .AMString = String.Empty '午前文字
            .PMString = String.Empty '午後文字
            ' The accepted range runs from 1951-01-01 to 2099-12-31. The same range is repeated in
            ' DateNullCellSettings, DateColumnSettings2 and TimeCellSettings, so changing it means
            ' changing all four.
            .MinimumDate = New Date(1951, 1, 1)
            .MaximumDate = New Date(2099, 12, 31)
            .WordWrap = AllowWrap
            .DateSeparator = "/" ', 区切り
            .TimeSeparator = ":" ', 区切り
        End With

        With fpCell
            .CellType = objDateCell
            .Value = fpValue
            .Locked = isLocked
            .HorizontalAlignment = HAlign
            .VerticalAlignment = VAlign
            If RowSpan > 1 Then
                .RowSpan = RowSpan
            End If
            If ColSpan > 1 Then
                .ColumnSpan = ColSpan
            End If
            If isPFont Then
                .Font = New System.Drawing.Font("MS PGothic", CType(FontSize, Single))
            Else
                .Font = New System.Drawing.Font("MS UI Gothic", CType(FontSize, Single))
            End If
        End With
    End Sub

    ''' <summary>
    ''' Configures the same date/time cell type as DateCellSettings but leaves the cell empty
    ''' instead of taking a value. Here Locked is written before Value, and since Value is always
    ''' Nothing, that order has no effect on the result.
    ''' </summary>
    Public Shared Sub DateNullCellSettings _
             (
         ByRef fpCell As Cell _
         , Optional ByVal isLocked As Boolean = False _
         , Optional ByVal HAlign As FarPoint.Win.Spread.CellHorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left _
         , Optional ByVal VAlign As FarPoint.Win.Spread.CellVerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center _
         , Optional ByVal AllowWrap As Boolean = False _
         , Optional ByVal RowSpan As Integer = 1 _
         , Optional ByVal ColSpan As Integer = 1 _
         , Optional ByVal isPFont As Boolean = False _
         , Optional ByVal FontSize As Decimal = 11.25 _
         )
        '************************************************************************************************/
        '* Name       :  DateNullCellSettings        ''日付型セルの共通属性
        '************************************************************************************************/
        Dim objDateCell As New FarPoint.Win.Spread.CellType.DateTimeCellType
        With objDateCell
            .AMString = String.Empty '午前文字
            .PMString = String.Empty '午後文字
            .MinimumDate = New Date(1951, 1, 1)
            .MaximumDate = New Date(2099, 12, 31)
            .WordWrap = AllowWrap
            .DateSeparator = "/" ', 区切り
            .TimeSeparator = ":" ', 区切り
        End With

        With fpCell
            .CellType = objDateCell
            .Locked = isLocked
            ' Nothing stores no value at all, instead of the Date type's default value.
            .Value = Nothing
            .HorizontalAlignment = HAlign
            .VerticalAlignment = VAlign
            ' Spans follow the same rule as the other cell helpers: they are applied only when
            ' above 1.
            If RowSpan > 1 Then
                .RowSpan = RowSpan
            End If
            If ColSpan > 1 Then
                .ColumnSpan = ColSpan
            End If
            If isPFont Then
                .Font = New System.Drawing.Font("MS PGothic", CType(FontSize, Single))
            Else
                .Font = New System.Drawing.Font("MS UI Gothic", CType(FontSize, Single))
            End If
        End With
    End Sub

    ''' <summary>
    ''' Makes the cell a combo box. cbText and cbValue pair up by index: entry i of cbText is the
    ''' text shown and entry i of cbValue is the data behind it. The cell's current Value is not
    ''' touched, so a value set earlier stays selected only if it matches one of the data entries.
    ''' </summary>
    Public Shared Sub ConboBoxCellSettings _
                (
                 ByRef fpCell As Cell _
                 , ByVal cbText As String() _
                 , ByVal cbValue As String() _
                 , Optional ByVal isLocked As Boolean = False _
                 , Optional ByVal HAlign As FarPoint.Win.Spread.CellHorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left _
                 , Optional ByVal VAlign As FarPoint.Win.Spread.CellVerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center _
                 , Optional ByVal AllowWrap As Boolean = False _
                 , Optional ByVal RowSpan As Integer = 1 _
                 , Optional ByVal ColSpan As Integer = 1 _
                 , Optional ByVal isPFont As Boolean = False _
                 , Optional ByVal FontSize As Decimal = 11.25 _
                 )
        '************************************************************************************************/
        '* Name       :  ConboBoxCellSettings    ''コンボボックスセルの共通属性
        '************************************************************************************************/
        Dim objCombCell As New FarPoint.Win.Spread.CellType.ComboBoxCellType
        With objCombCell
            .Items = cbText 'コンボテキスト
            .ItemData = cbValue 'コンボバリュー
            ' EditorValue.ItemData makes the cell's value the data entry rather than the displayed
            ' text. For example, with cbText {"Yes","No"} and cbValue {"1","0"}, picking "No"
            ' stores "0".
            .EditorValue = FarPoint.Win.Spread.CellType.EditorValue.ItemData
        End With

        With fpCell
            .CellType = objCombCell
            .Locked = isLocked
            .HorizontalAlignment = HAlign
            .VerticalAlignment = VAlign
            If RowSpan > 1 Then
                .RowSpan = RowSpan
            End If
            If ColSpan > 1 Then
                .ColumnSpan = ColSpan
            End If
            If isPFont Then
                .Font = New System.Drawing.Font("MS PGothic", CType(FontSize, Single))
            Else
                .Font = New System.Drawing.Font("MS UI Gothic", CType(FontSize, Single))
            End If
        End With
    End Sub

    ''' <summary>
    ''' Makes the cell a button carrying fpBtnText and, optionally, fpImage. With the defaults the
    ''' button has empty text and no picture. No Value is written, so any value already on the cell
    ''' is kept.
    ''' </summary>
    Public Shared Sub ButtonCellSettings _
        (
         ByRef fpCell As Cell _
         , Optional ByVal fpBtnText As String = "" _
         , Optional ByVal fpImage As System.Drawing.Image = Nothing _
         , Optional ByVal isLocked As Boolean = False _
         , Optional ByVal HAlign As FarPoint.Win.Spread.CellHorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center _
         , Optional ByVal VAlign As FarPoint.Win.Spread.CellVerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center _
         , Optional ByVal AllowWrap As Boolean = False _
         , Optional ByVal RowSpan As Integer = 1 _
         , Optional ByVal ColSpan As Integer = 1 _
         , Optional ByVal isPFont As Boolean = False _
         , Optional ByVal FontSize As Decimal = 11.25 _
         )
        '************************************************************************************************/
        '* Name       :  ButtonCellSettings     ''ボタンセルの共通属性
        '************************************************************************************************/
        Dim objBtnCell As New FarPoint.Win.Spread.CellType.ButtonCellType
        With objBtnCell
            .Text = fpBtnText
            .Picture = fpImage
        End With

        With fpCell
            .CellType = objBtnCell
            .Locked = isLocked
            .HorizontalAlignment = HAlign
            .VerticalAlignment = VAlign
            If RowSpan > 1 Then
                .RowSpan = RowSpan
            End If
            If ColSpan > 1 Then
                .ColumnSpan = ColSpan
            End If
            If isPFont Then
                .Font = New System.Drawing.Font("MS PGothic", CType(FontSize, Single))
            Else
                .Font = New System.Drawing.Font("MS UI Gothic", CType(FontSize, Single))
            End If
        End With
    End Sub

    ''' <summary>
    ''' Applies a text cell type and display settings to a whole column instead of a single cell. It
    ''' also sets width, visibility and background colour, but it has no span options. CharaSet
    ''' defaults to Unspecified here, whereas the cell-level helper defaults to SingleByte. A cell
    ''' with its own cell type takes precedence over these column settings, which is also the order
    ''' SpreadEditSettings uses when it checks them.
    ''' </summary>
    Public Shared Sub TextColumnSettings2 _
                        (
                         ByRef fpColumn As Column _
                         , Optional ByVal isLocked As Boolean = False _
                         , Optional ByVal colWidth As Integer = 80 _
                         , Optional ByVal isVisible As Boolean = True _
                         , Optional ByVal MaxLength As Integer = 0 _
                         , Optional ByVal HAlign As FarPoint.Win.Spread.CellHorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left _
                         , Optional ByVal VAlign As FarPoint.Win.Spread.CellVerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center _
                         , Optional ByVal AllowWrap As Boolean = False _
                         , Optional ByVal isPFont As Boolean = False _
                         , Optional ByVal FontSize As Decimal = 11.25 _
                         , Optional ByVal CharaSet As CellType.CharacterSet = CellType.CharacterSet.Unspecified _
                         , Optional ByVal CellColor As KnownColor = KnownColor.White _
                         )
        '************************************************************************************************/
        '* 関数名     :  テキストカラムの共通属性
        '* 機能       :  テキストカラムの共通属性
        '************************************************************************************************/
        Dim objTextCell As New FarPoint.Win.Spread.CellType.TextCellType
        With objTextCell
            .WordWrap = AllowWrap
            .MaxLength = MaxLength
            .CharacterSet = CharaSet
        End With

        With fpColumn
            .CellType = objTextCell
            ' colWidth is written every time, so calling this with the default resets the column
            ' to a width of 80 even if it had been resized.
            .Width = colWidth
            .Locked = isLocked
            .HorizontalAlignment = HAlign
            .VerticalAlignment = VAlign
            .Visible = isVisible
            If isPFont Then
                .Font = New System.Drawing.Font("MS PGothic", CType(FontSize, Single))
            Else
                .Font = New System.Drawing.Font("MS UI Gothic", CType(FontSize, Single))
            End If
            ' The colour comes from a KnownColor value. The default is White, so every call resets
            ' the column background unless a colour is passed.
            .BackColor = Color.FromKnownColor(CellColor)
        End With
    End Sub

    ''' <summary>
    ''' Column version of the currency helper. The limit defaults equal Decimal.MaxValue and
    ''' Decimal.MinValue and act as "no limit" markers, so, unlike the currency cell helpers, the
    ''' limits are written only when the caller passes a value other than those markers.
    ''' </summary>
    Public Shared Sub CurrencyColumnSettings2 _
        (
         ByRef fpColumn As Column _
         , Optional ByVal isLocked As Boolean = False _
         , Optional ByVal colWidth As Integer = 80 _
         , Optional ByVal DecSize As Integer = 0 _
         , Optional ByVal MaxValue As Decimal = 79228162514264337593543950335D _
         , Optional ByVal MinValue As Decimal = -79228162514264337593543950335D _
         , Optional ByVal HAlign As FarPoint.Win.Spread.CellHorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right _
         , Optional ByVal VAlign As FarPoint.Win.Spread.CellVerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center _
         , Optional ByVal AllowWrap As Boolean = False _
         , Optional ByVal FormulaString As String = "" _
         , Optional ByVal isPFont As Boolean = False _
         , Optional ByVal FontSize As Decimal = 11.25 _
         , Optional ByVal ShowZero As Boolean = True _
         , Optional ByVal CellColor As KnownColor = KnownColor.White _
         )
        '************************************************************************************************/
        '* Name       :  CurrencyColumnSettings2     ''通貨カラムの共通属性
        '************************************************************************************************/
        Dim objCurrCell As New FarPoint.Win.Spread.CellType.CurrencyCellType
        With objCurrCell
            .WordWrap = AllowWrap
            .DecimalPlaces = DecSize
            ' For example, MaxValue = 1000000 sets that maximum on the column type, while leaving
            ' the default keeps CurrencyCellType's own maximum.
            If MaxValue.Equals(79228162514264337593543950335D) = False Then
                .MaximumValue = MaxValue
            End If
            If MinValue.Equals(-79228162514264337593543950335D) = False Then
                .MinimumValue = MinValue
            End If
            .NegativeRed = True 'マイナス値は赤色
            .Separator = "," ', 区切り
            .ShowCurrencySymbol = False
            .ShowSeparator = True

            ' Same rule as CurrencyCellSettings2: ShowZero alone chooses the zero formatting, for
            ' every cell in the column. There is no InputZero here, so no stored value is ever
            ' cleared.
            If ShowZero = False Then
                .LeadingZero = FarPoint.Win.Spread.CellType.LeadingZero.No
                .FixedPoint = False
            Else
                .LeadingZero = FarPoint.Win.Spread.CellType.LeadingZero.Yes
                .FixedPoint = True
            End If
        End With

        With fpColumn
            .CellType = objCurrCell
            .Width = colWidth
            .Locked = isLocked
            .HorizontalAlignment = HAlign
            .VerticalAlignment = VAlign
            ' A non-empty FormulaString is set as the column's formula; an empty one leaves any
            ' existing column formula in place.
            If FormulaString <> "" Then
                .Formula = FormulaString
            End If
            If isPFont Then
                .Font = New System.Drawing.Font("MS PGothic", CType(FontSize, Single))
            Else
                .Font = New System.Drawing.Font("MS UI Gothic", CType(FontSize, Single))
            End If
            .BackColor = Color.FromKnownColor(CellColor)
        End With
    End Sub

    ''' <summary>
    ''' Column version of the date helper, using the same date range and separators. It sets width,
    ''' lock, alignment, font and background colour for the whole column. It writes no values, so
    ''' existing dates in the column are kept.
    ''' </summary>
    Public Shared Sub DateColumnSettings2 _
        (
         ByRef fpColumn As Column _
         , Optional ByVal isLocked As Boolean = False _
         , Optional ByVal colWidth As Integer = 80 _
         , Optional ByVal HAlign As FarPoint.Win.Spread.CellHorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left _
         , Optional ByVal VAlign As FarPoint.Win.Spread.CellVerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center _
         , Optional ByVal AllowWrap As Boolean = False _
         , Optional ByVal RowSpan As Integer = 1 _
         , Optional ByVal ColSpan As Integer = 1 _
         , Optional ByVal isPFont As Boolean = False _
         , Optional ByVal FontSize As Decimal = 11.25 _
         , Optional ByVal CellColor As KnownColor = KnownColor.White _
         )
        '************************************************************************************************/
        '* Name       :  DateColumnSettings2         ''日付型カラムの共通属性
        '************************************************************************************************/
        Dim objDateCell As New FarPoint.Win.Spread.CellType.DateTimeCellType
        With objDateCell
            .AMString = String.Empty '午前文字
            .PMString = String.Empty '午後文字
            .MinimumDate = New Date(1951, 1, 1)
            .MaximumDate = New Date(2099, 12, 31)
            .WordWrap = AllowWrap
            .DateSeparator = "/" ', 区切り
            .TimeSeparator = ":" ', 区切り
        End With

        With fpColumn
            .CellType = objDateCell
            .Width = colWidth
            .Locked = isLocked
            .HorizontalAlignment = HAlign
            .VerticalAlignment = VAlign
            If isPFont Then
                .Font = New System.Drawing.Font("MS PGothic", CType(FontSize, Single))
            Else
                .Font = New System.Drawing.Font("MS UI Gothic", CType(FontSize, Single))
            End If
            .BackColor = Color.FromKnownColor(CellColor)
        End With
    End Sub

    ''' <summary>
    ''' Makes the cell a time cell with fpValue as its value. Unlike the other helpers, FontSize is
    ''' an Integer with default 10 and is passed to Font directly, widening to Single. SpinButtonOn
    ''' controls whether the cell shows spin buttons, and DisplaySecond chooses between the built-in
    ''' time format and a custom hours-and-minutes format.
    ''' </summary>
    Public Shared Sub TimeCellSettings _
     (
         ByRef fpCell As Cell _
         , ByVal fpValue As Date _
         , Optional ByVal isLocked As Boolean = False _
         , Optional ByVal HAlign As FarPoint.Win.Spread.CellHorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right _
         , Optional ByVal VAlign As FarPoint.Win.Spread.CellVerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center _
         , Optional ByVal AllowWrap As Boolean = False _
         , Optional ByVal RowSpan As Integer = 1 _
         , Optional ByVal ColSpan As Integer = 1 _
         , Optional ByVal DisplaySecond As Boolean = True _
         , Optional ByVal SpinButtonOn As Boolean = True _
         , Optional ByVal isPFont As Boolean = False _
         , Optional ByVal FontSize As Integer = 10 _
     )
        '************************************************************************************************/
        '* Name       :  TimeCellSettings          ''時間セルの共通属性
        '************************************************************************************************/
        Dim objDateCell As New FarPoint.Win.Spread.CellType.DateTimeCellType
        With objDateCell
            .AMString = String.Empty '午前文字
            .PMString = String.Empty '午後文字
            .MinimumDate = New Date(1951, 1, 1)
            .MaximumDate = New Date(2099, 12, 31)
            ' The default time is midnight on 1951-01-01, the same moment as MinimumDate, so a
            ' time the user enters without a date stays inside the allowed range.
            .TimeDefault = New Date(1951, 1, 1, 0, 0, 0)
            .WordWrap = AllowWrap
            .TimeSeparator = ":" ', 区切り
            .SpinButton = SpinButtonOn
            ' DisplaySecond = True uses the type's built-in Time format. Otherwise the custom
            ' pattern "H:mm" is used, which has no leading zero on the hour: 09:05 shows as "9:05"
            ' and 13:30 as "13:30".
            If DisplaySecond Then
                .DateTimeFormat = FarPoint.Win.Spread.CellType.DateTimeFormat.Time '"HH:mm:ss"
            Else
                .DateTimeFormat = FarPoint.Win.Spread.CellType.DateTimeFormat.UserDefinedFormat ' "HH:mm"
                .UserDefinedFormat = "H:mm"
            End If
        End With

        With fpCell
            .CellType = objDateCell
            .Value = fpValue
            .Locked = isLocked
            .HorizontalAlignment = HAlign
            .VerticalAlignment = VAlign
            If RowSpan > 1 Then
                .RowSpan = RowSpan
            End If
            If ColSpan > 1 Then
                .ColumnSpan = ColSpan
            End If
            If isPFont Then
                ' Both branches take the Integer FontSize as is, so sizes such as 10.5 cannot be
                ' passed to this helper.
                .Font = New System.Drawing.Font("MS PGothic", FontSize)
            Else
                .Font = New System.Drawing.Font("MS UI Gothic", FontSize)
            End If
        End With
    End Sub

#Region "スプレッド共通イベント"

    ''' <summary>
    ''' Gives focus to one of two spreads and marks it with a one-pixel dark blue focus indicator,
    ''' while the other spread gets a zero-thickness indicator. "FPS1" or an empty string selects
    ''' Spr1. Any other string, including misspelt ones, selects Spr2.
    ''' </summary>
    Public Shared Sub SetFocusRenderer(ByVal strSprFocus As String, ByRef Spr1 As FarPoint.Win.Spread.FpSpread, ByRef Spr2 As FarPoint.Win.Spread.FpSpread, Optional ByVal Reverse As Boolean = False)
        '************************************************************************************************/
        '* 関数名     :  SetFocusRenderer
        '* 機能       :  スプレッドのフォーカス色設定
        '************************************************************************************************/
        Dim clr As System.Drawing.Color = System.Drawing.Color.DarkBlue

        'フォーカスレンダラ
        Dim objRenderer As New FarPoint.Win.Spread.SolidFocusIndicatorRenderer(clr, 0)
        ' Two renderers are needed because each spread keeps its own FocusRenderer; the second
        ' constructor argument is the indicator thickness, 0 or 1.
        Dim objRender2 As New FarPoint.Win.Spread.SolidFocusIndicatorRenderer(clr, 1)
        ''フォーカス 
        If strSprFocus = "FPS1" Or strSprFocus = "" Then
            ' Focus is called through the Control type; focus moves before the renderers are
            ' swapped.
            CType(Spr1, Control).Focus()
            Spr1.FocusRenderer = objRender2
            Spr2.FocusRenderer = objRenderer
        Else
            CType(Spr2, Control).Focus()
            Spr1.FocusRenderer = objRenderer
            Spr2.FocusRenderer = objRender2
        End If

    End Sub

    ''' <summary>
    ''' Decides whether the spread keeps the active cell in edit mode permanently. The flag is first
    ''' set to the caller's value. When the caller passes True, it is re-evaluated for the active
    ''' cell and ends True only if that cell is an unlocked text cell. A cell's own cell type is
    ''' checked first; when the cell has none, the column's cell type and lock decide instead.
    ''' </summary>
    Public Shared Sub SpreadEditSettings(ByRef spd As FarPoint.Win.Spread.FpSpread, Optional ByVal SetEditModeParmanent As Boolean = True)
        '************************************************************************************************/
        '* 関数名     :  SpreadEditSettings
        '* 機能       :  スプレッドの編集モードの制御
        '************************************************************************************************/
        spd.EditModePermanent = SetEditModeParmanent
        ' When the caller passes False, the False written just above is final and the active cell
        ' is not inspected.
        If SetEditModeParmanent = False Then
            Exit Sub
        End If

        Dim RowNo As Integer
        Dim ColNo As Integer
        With spd.ActiveSheet
            RowNo = .ActiveRowIndex
            ColNo = .ActiveColumnIndex

            ' The flag is reset to False before the checks, so every path that does not confirm an
            ' unlocked text cell leaves permanent edit mode off. For example, a NumberCellType
            ' cell or a locked text cell ends with False.
            spd.EditModePermanent = False
            Dim tgtType As String = ""

            ' When GetCellType gives Nothing for the active cell, the column is consulted instead.
            ' This matches how the column helpers above set a type for every cell of a column.
            If IsNothing(.GetCellType(RowNo, ColNo)) = False Then
                tgtType = .GetCellType(RowNo, ColNo).ToString

                If TypeOf .GetCellType(RowNo, ColNo) Is FarPoint.Win.Spread.CellType.TextCellType Then
                    ' Here the lock is read from the cell itself, because the cell has its own
                    ' cell type.
                    If .Cells(RowNo, ColNo).Locked = False Then
                        spd.EditModePermanent = True
                    End If
                End If
            Else
                If IsNothing(.Columns(ColNo).CellType) = False Then tgtType = .Columns(ColNo).CellType.ToString

                ' If the column also has no cell type, the TypeOf test is False and the flag stays
                ' False. Example: the cell has no own type, the column has a TextCellType and is
                ' unlocked, so the result is True.
                If TypeOf .Columns(ColNo).CellType Is FarPoint.Win.Spread.CellType.TextCellType Then
                    If .Columns(ColNo).Locked = False Then
                        spd.EditModePermanent = True
                    End If
                End If
            End If
        End With


    End Sub

    ''' <summary>セルの背景色変更(※ はっきりした色)</summary>
    ''' <param name="cell"></param>
    ''' <remarks></remarks>
    Public Shared Sub SetErrorCellColor2(ByRef cell As FarPoint.Win.Spread.Cell)
        ' Sets the colour on this one cell only, overriding a column background such as the
        ' CellColor set by the column helpers. Nothing here restores the earlier colour, so
        ' callers must reset it themselves once the error is resolved.
        cell.BackColor = Color.Magenta
    End Sub

    ''' <summary>セルの背景色変更(※ Yellow)</summary>
    ''' <param name="cell"></param>
    ''' <remarks></remarks>
    Public Shared Sub SetWarningCellColor(ByRef cell As FarPoint.Win.Spread.Cell)
        ' Like SetErrorCellColor2, this changes only the given cell and does not keep the previous
        ' colour, so it is up to the caller to restore it.
        cell.BackColor = Color.Yellow
    End Sub
#End Region

End Class
End Namespace
