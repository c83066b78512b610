' Configures FarPoint Spread columns and single cells as text, number, currency, date, combo box
' or button cells through shared helper routines. Each routine builds a fresh cell type object,
' sets its format options from the arguments, then assigns that object to the passed Column or
' Cell. It also sets lock state, alignment, optional row and column spans, and a Gothic font
' chosen by the proportional-font flag. The routines keep no state of their own and do not call
' one another, so they can be called in any order, and a later call on the same target overwrites
' each property it assigns. Properties a routine skips, such as a span of 1 or an empty formula,
' keep whatever the target already had.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Namespace UI
Partial Public Class SpreadCommonMDIG

    ' =====================================================================================
    '   テキスト型セル設定処理
    '       プロパティセット (列データ)
    '   Ver 1.0.0
    ' =====================================================================================
    Public Shared Sub TextChildColumnSettings( _
        ByRef fpColumn As FarPoint.Win.Spread.Column, _
        Optional ByVal isLocked As Boolean = False, _
        Optional ByVal colWidth As Integer = 80, _
        Optional ByVal isVisible As Boolean = True, _
        Optional ByVal MaxLength As Integer = 0, _
        Optional ByVal HAlign As CellHorizontalAlignment = CellHorizontalAlignment.Left, _
        Optional ByVal VAlign As CellVerticalAlignment = CellVerticalAlignment.Center, _
        Optional ByVal AllowWrap As Boolean = False, _
        Optional ByVal isPFont As Boolean = False, _
        Optional ByVal FontSize As Decimal = 11.25, _
        Optional ByVal CharaSet As CellType.CharacterSet = CellType.CharacterSet.Ascii)

        '1 パラメータ取得
        'ないよ

        '2 チェック
        'ないよ

        '3 セル設定
        Dim objText As New CellType.TextCellType
        ' A new TextCellType is built on every call, so columns configured by separate calls never
        ' share one cell type object. Changing this instance later affects only this column.
        ' MaxLength is passed through unchanged, including the default 0, and CharacterSet
        ' defaults to Ascii here, unlike the cell-level text routines, which default to AllIME.
        With objText
            .WordWrap = AllowWrap
            .MaxLength = MaxLength
            .CharacterSet = CharaSet
        End With

        ' The column is only read through the ByRef parameter, never reassigned, so the caller's
        ' reference stays the same and only the column object's properties change. Width, Locked,
        ' alignment and Visible are all set on every call, so calling with the defaults resets an
        ' earlier width or hidden state back to 80 and visible.
        With fpColumn
            .CellType = objText
            .Width = colWidth

            .Locked = isLocked

            .HorizontalAlignment = HAlign
            .VerticalAlignment = VAlign

            .Visible = isVisible

            ' isPFont picks the proportional face (MS PGothic) over the fixed-pitch one (MS
            ' Gothic). FontSize is a Decimal that is converted to the Single the Font constructor
            ' takes, so the default 11.25 becomes an 11.25 point font. A new Font object is
            ' created for each call.
            If isPFont Then
                .Font = New System.Drawing.Font("MS PGothic", FontSize)
            Else
                .Font = New System.Drawing.Font("MS Gothic", FontSize)
            End If

        End With

    End Sub
    ' =====================================================================================
    '   テキスト型セル設定処理
    '       プロパティセット
    '   Ver 1.0.0
    ' =====================================================================================
    Public Shared Sub TextCellSettings( _
        ByRef fpCell As FarPoint.Win.Spread.Cell, _
        ByVal fpValue As Object, _
        Optional ByVal isLocked As Boolean = False, _
        Optional ByVal MaxLength As Integer = 0, _
        Optional ByVal HAlign As CellHorizontalAlignment = CellHorizontalAlignment.Left, _
        Optional ByVal VAlign As CellVerticalAlignment = CellVerticalAlignment.Center, _
        Optional ByVal AllowWrap As Boolean = False, _
        Optional ByVal RowSpan As Integer = 1, Optional ByVal ColSpan As Integer = 1, _
        Optional ByVal isPFont As Boolean = False, _
        Optional ByVal FontSize As Decimal = 11.25, _
        Optional ByVal CharaSet As CellType.CharacterSet = CellType.CharacterSet.AllIME)

        '1 パラメータ取得
        'ないよ

        '2 チェック
        'ないよ

        '3 セル設定
        Dim objText As New CellType.TextCellType
        ' Same text cell type setup as the column routine, but the character set defaults to
        ' AllIME instead of Ascii.
        With objText
            .WordWrap = AllowWrap
            .MaxLength = MaxLength
            .CharacterSet = CharaSet
        End With

        ' Value is assigned straight from the Object argument after the cell type, so whatever the
        ' caller passes, including Nothing, replaces the current content of the cell.
        With fpCell
            .CellType = objText
            .Value = fpValue
            .Locked = isLocked
            .HorizontalAlignment = HAlign
            .VerticalAlignment = VAlign
            ' A span is applied only when it is greater than 1. Passing 1 or less leaves any span
            ' already on the cell in place instead of clearing it. For example, a cell first
            ' spanned over 3 rows keeps RowSpan 3 after a second call with the default RowSpan 1.
            If RowSpan > 1 Then .RowSpan = RowSpan
            If ColSpan > 1 Then .ColumnSpan = ColSpan
            If isPFont Then
                .Font = New System.Drawing.Font("MS PGothic", FontSize)
            Else
                .Font = New System.Drawing.Font("MS Gothic", FontSize)
            End If
        End With

    End Sub
    ' =====================================================================================
    '   テキスト型セル設定処理
    '       プロパティセット
    '   Ver 1.0.0
    ' =====================================================================================
    Public Shared Sub TextCellSettings2( _
        ByRef fpCell As FarPoint.Win.Spread.Cell, _
        Optional ByVal isLocked As Boolean = False, _
        Optional ByVal MaxLength As Integer = 0, _
        Optional ByVal HAlign As CellHorizontalAlignment = CellHorizontalAlignment.Left, _
        Optional ByVal VAlign As CellVerticalAlignment = CellVerticalAlignment.Center, _
        Optional ByVal AllowWrap As Boolean = False, _
        Optional ByVal RowSpan As Integer = 1, Optional ByVal ColSpan As Integer = 1, _
        Optional ByVal isPFont As Boolean = False, _
        Optional ByVal FontSize As Decimal = 11.25, _
        Optional ByVal CharaSet As CellType.CharacterSet = CellType.CharacterSet.AllIME)

        '1 パラメータ取得
        'ないよ

        '2 チェック
        'ないよ

        '3 セル設定
        Dim objText As New CellType.TextCellType
        ' Builds the same text cell type as TextCellSettings, but this routine takes no value
        ' argument. It only reformats the cell, so the existing content is kept.
        With objText
            .WordWrap = AllowWrap
            .MaxLength = MaxLength
            .CharacterSet = CharaSet
        End With

        ' No Value assignment here, so the text already in the cell survives the change of cell
        ' type, lock state, alignment and font.
        With fpCell
            .CellType = objText
            .Locked = isLocked
            .HorizontalAlignment = HAlign
            .VerticalAlignment = VAlign
            ' As in the other cell routines, spans of 1 or less are ignored rather than reset, so
            ' a merge made earlier is not undone by this call.
            If RowSpan > 1 Then .RowSpan = RowSpan
            If ColSpan > 1 Then .ColumnSpan = ColSpan
            If isPFont Then
                .Font = New System.Drawing.Font("MS PGothic", FontSize)
            Else
                .Font = New System.Drawing.Font("MS Gothic", FontSize)
            End If
        End With

    End Sub
    ' =====================================================================================
    '   テキスト型セル設定処理
    '       プロパティセット　グリーン
    '   Ver 1.0.0
    ' =====================================================================================
    Public Shared Sub TextCellSettingsG( _
        ByRef fpCell As FarPoint.Win.Spread.Cell, _
        ByVal fpValue As Object, _
        Optional ByVal isLocked As Boolean = False, _
        Optional ByVal MaxLength As Integer = 0, _
        Optional ByVal HAlign As CellHorizontalAlignment = CellHorizontalAlignment.Left, _
        Optional ByVal VAlign As CellVerticalAlignment = CellVerticalAlignment.Center, _
        Optional ByVal AllowWrap As Boolean = False, _
        Optional ByVal RowSpan As Integer = 1, Optional ByVal ColSpan As Integer = 1, _
        Optional ByVal isPFont As Boolean = False, _
        Optional ByVal FontSize As Decimal = 11.25, _
        Optional ByVal CharaSet As CellType.CharacterSet = CellType.CharacterSet.AllIME)

        '1 パラメータ取得
        'ないよ

        '2 チェック
        'ないよ

        '3 セル設定
        Dim objText As New CellType.TextCellType
        ' Sets exactly the same properties as TextCellSettings with the same defaults. No colour
        ' is assigned anywhere in this routine, so any background the cell shows comes from
        ' elsewhere.
        With objText
            .WordWrap = AllowWrap
            .MaxLength = MaxLength
            .CharacterSet = CharaSet
        End With

        With fpCell
            .CellType = objText
            ' The passed value overwrites the cell content, as in TextCellSettings.
            .Value = fpValue
            .Locked = isLocked
            .HorizontalAlignment = HAlign
            .VerticalAlignment = VAlign
            If RowSpan > 1 Then .RowSpan = RowSpan
            If ColSpan > 1 Then .ColumnSpan = ColSpan
            If isPFont Then
                .Font = New System.Drawing.Font("MS PGothic", FontSize)
            Else
                .Font = New System.Drawing.Font("MS Gothic", FontSize)
            End If
        End With

    End Sub
    ' =====================================================================================
    '   テキスト型セル設定処理
    '       プロパティセット　グリーン
    '   Ver 1.0.0
    ' =====================================================================================
    Public Shared Sub TextCellSettings2G( _
        ByRef fpCell As FarPoint.Win.Spread.Cell, _
        Optional ByVal isLocked As Boolean = False, _
        Optional ByVal MaxLength As Integer = 0, _
        Optional ByVal HAlign As CellHorizontalAlignment = CellHorizontalAlignment.Left, _
        Optional ByVal VAlign As CellVerticalAlignment = CellVerticalAlignment.Center, _
        Optional ByVal AllowWrap As Boolean = False, _
        Optional ByVal RowSpan As Integer = 1, Optional ByVal ColSpan As Integer = 1, _
        Optional ByVal isPFont As Boolean = False, _
        Optional ByVal FontSize As Decimal = 11.25, _
        Optional ByVal CharaSet As CellType.CharacterSet = CellType.CharacterSet.AllIME)

        '1 パラメータ取得
        'ないよ

        '2 チェック
        'ないよ

        '3 セル設定
        Dim objText As New CellType.TextCellType
        ' Same steps as TextCellSettings2: the cell is reformatted as text without touching its
        ' value, and no colour is assigned.
        With objText
            .WordWrap = AllowWrap
            .MaxLength = MaxLength
            .CharacterSet = CharaSet
        End With

        ' Lock, alignment, spans and font are applied just as in TextCellSettings2, with spans of
        ' 1 or less leaving earlier spans intact.
        With fpCell
            .CellType = objText
            .Locked = isLocked
            .HorizontalAlignment = HAlign
            .VerticalAlignment = VAlign
            If RowSpan > 1 Then .RowSpan = RowSpan
            If ColSpan > 1 Then .ColumnSpan = ColSpan
            If isPFont Then
                .Font = New System.Drawing.Font("MS PGothic", FontSize)
            Else
                .Font = New System.Drawing.Font("MS Gothic", FontSize)
            End If
        End With

    End Sub
    ' =====================================================================================
    '   数値型セル設定処理
    '       プロパティセット
    '   Ver 1.0.0
    ' =====================================================================================
    Public Shared Sub NumberCellSettings( _
        ByRef fpCell As FarPoint.Win.Spread.Cell, _
        ByVal fpValue As String, _
        Optional ByVal isLocked As Boolean = False, _
        Optional ByVal DecSize As Integer = 0, _
        Optional ByVal MaxValue As Double = Double.MaxValue, _
        Optional ByVal MinValue As Double = Double.MinValue, _
        Optional ByVal HAlign As CellHorizontalAlignment = CellHorizontalAlignment.Right, _
        Optional ByVal VAlign As CellVerticalAlignment = CellVerticalAlignment.Center, _
        Optional ByVal AllowWrap As Boolean = False, _
        Optional ByVal RowSpan As Integer = 1, Optional ByVal ColSpan As Integer = 1, _
        Optional ByVal isPFont As Boolean = False, _
        Optional ByVal FontSize As Decimal = 11.25)

        '1 パラメータ取得
        'ないよ

        '2 チェック
        'ないよ

        '3 セル設定
        Dim objNumber As New CellType.NumberCellType
        ' WordWrap and DecimalPlaces are always set. DecSize defaults to 0, so a cell created with
        ' the defaults has zero decimal places.
        With objNumber
            .WordWrap = AllowWrap                       ' 行の折り返し
            .DecimalPlaces = DecSize
            ' Double.MaxValue and Double.MinValue serve as "not given" markers. Only a
            ' caller-supplied limit is written to the cell type, and otherwise its own limits stay
            ' in effect. For example, MaxValue 100 with the default MinValue sets only
            ' MaximumValue = 100.
            If Not MaxValue.Equals(Double.MaxValue) Then .MaximumValue = MaxValue            ' 最大値
            If Not MinValue.Equals(Double.MinValue) Then .MinimumValue = MinValue            ' 最小値
            ' Negative numbers are always shown in red; there is no argument to turn this off.
            .NegativeRed = True
        End With

        With fpCell
            .CellType = objNumber
            ' fpValue is a String here, unlike the currency routines, which take a Decimal. The
            ' text is stored as the cell value and left for the number cell type to interpret.
            .Value = fpValue
            .Locked = isLocked

            .HorizontalAlignment = HAlign
            .VerticalAlignment = VAlign

            ' Spans follow the same rule as the text routines: only values above 1 are applied.
            If RowSpan > 1 Then .RowSpan = RowSpan
            If ColSpan > 1 Then .ColumnSpan = ColSpan

            If isPFont Then
                .Font = New System.Drawing.Font("MS PGothic", FontSize)
            Else
                .Font = New System.Drawing.Font("MS Gothic", FontSize)
            End If
        End With

    End Sub
    ' =====================================================================================
    '   金額セル設定処理
    '       プロパティセット
    '   Ver 1.0.0
    ' =====================================================================================
    Public Shared Sub CurrencyCellSettings( _
        ByRef fpCell As FarPoint.Win.Spread.Cell, _
        ByVal fpValue As Decimal, _
        Optional ByVal isLocked As Boolean = False, _
        Optional ByVal DecSize As Integer = 0, _
        Optional ByVal MaxValue As Decimal = 999999999999D, _
        Optional ByVal MinValue As Decimal = -999999999999D, _
        Optional ByVal HAlign As CellHorizontalAlignment = CellHorizontalAlignment.Right, _
        Optional ByVal VAlign As CellVerticalAlignment = CellVerticalAlignment.Center, _
        Optional ByVal AllowWrap As Boolean = False, _
        Optional ByVal RowSpan As Integer = 1, Optional ByVal ColSpan As Integer = 1, _
        Optional ByVal FormulaString As String = "", _
        Optional ByVal isPFont As Boolean = False, _
        Optional ByVal FontSize As Decimal = 11.25, _
        Optional ByVal ShowZero As Boolean = True, _
        Optional ByVal InputZero As Boolean = True)

        '1 パラメータ取得
        'ないよ

        '2 チェック
        'ないよ

        '3 セル設定
        Dim objCurency As New CellType.CurrencyCellType
        ' Currency cells always get comma thousands separators with no currency symbol, red
        ' negatives and the given number of decimal places.
        With objCurency
            .WordWrap = AllowWrap                       ' 行の折り返し
            .DecimalPlaces = DecSize
            ' Unlike NumberCellSettings, both limits are always written. If the caller passes
            ' nothing, the range is from minus twelve nines to plus twelve nines.
            .MaximumValue = MaxValue            ' 最大値
            .MinimumValue = MinValue            ' 最小値
            .NegativeRed = True
            .Separator = ","
            .ShowCurrencySymbol = False
            .ShowSeparator = True
            ' The zero-hiding format is chosen from the starting value. With ShowZero False and
            ' fpValue 0, LeadingZero becomes No and FixedPoint False. With ShowZero False and
            ' fpValue 5, neither is set and the cell type keeps its own defaults for them.
            If Not ShowZero And fpValue = 0 Then
                .LeadingZero = LeadingZero.No
                .FixedPoint = False
            End If

        End With

        With fpCell
            .CellType = objCurency
            ' The Decimal value is stored first and may be cleared by the check below, so the
            ' final content depends on ShowZero, InputZero and isLocked together.
            .Value = fpValue
            ' With ShowZero False, InputZero True and an unlocked cell, a zero value is replaced
            ' by an empty cell, while a locked cell keeps 0, as in CurrencyCellSettings2.
            If Not ShowZero And fpValue = 0 And InputZero And Not isLocked Then
                .Value = Nothing
            End If
            ' Locked is assigned after the value check, so the check reads the isLocked argument
            ' rather than the cell's current lock state.
            .Locked = isLocked

            .HorizontalAlignment = HAlign
            .VerticalAlignment = VAlign

            ' A formula is assigned only for a non-empty string. The default "" leaves any formula
            ' already on the cell in place rather than removing it.
            If FormulaString <> "" Then .Formula = FormulaString

            If RowSpan > 1 Then .RowSpan = RowSpan
            If ColSpan > 1 Then .ColumnSpan = ColSpan

            If isPFont Then
                .Font = New System.Drawing.Font("MS PGothic", FontSize)
            Else
                .Font = New System.Drawing.Font("MS Gothic", FontSize)
            End If
        End With

    End Sub
    ' =====================================================================================
    '   金額セル設定処理
    '       プロパティセット
    '   Ver 1.0.0
    ' =====================================================================================
    Public Shared Sub CurrencyCellSettings2( _
        ByRef fpCell As FarPoint.Win.Spread.Cell, _
        ByVal fpValue As Decimal, _
        Optional ByVal isLocked As Boolean = False, _
        Optional ByVal DecSize As Integer = 0, _
        Optional ByVal MaxValue As Decimal = 999999999999D, _
        Optional ByVal MinValue As Decimal = -999999999999D, _
        Optional ByVal HAlign As CellHorizontalAlignment = CellHorizontalAlignment.Right, _
        Optional ByVal VAlign As CellVerticalAlignment = CellVerticalAlignment.Center, _
        Optional ByVal AllowWrap As Boolean = False, _
        Optional ByVal RowSpan As Integer = 1, Optional ByVal ColSpan As Integer = 1, _
        Optional ByVal FormulaString As String = "", _
        Optional ByVal isPFont As Boolean = False, _
        Optional ByVal FontSize As Decimal = 11.25, _
        Optional ByVal ShowZero As Boolean = True, _
        Optional ByVal InputZero As Boolean = True)

        '1 パラメータ取得
        'ないよ

        '2 チェック
        'ないよ

        '3 セル設定
        Dim objCurency As New CellType.CurrencyCellType
        ' Same as CurrencyCellSettings, except that the zero-display options are set in both cases.
        With objCurency
            .WordWrap = AllowWrap                       ' 行の折り返し
            .DecimalPlaces = DecSize
            .MaximumValue = MaxValue            ' 最大値
            .MinimumValue = MinValue            ' 最小値
            .NegativeRed = True
            .Separator = ","
            .ShowCurrencySymbol = False
            .ShowSeparator = True
            ' The zero format here depends only on ShowZero, not on the starting value. A cell
            ' first filled with 5 gets the same LeadingZero No and FixedPoint False as one filled
            ' with 0. With ShowZero True, both are set to Yes and True explicitly.
            If Not ShowZero Then
                .LeadingZero = LeadingZero.No
                .FixedPoint = False
            Else
                .LeadingZero = LeadingZero.Yes
                .FixedPoint = True
            End If
        End With

        With fpCell
            .CellType = objCurency
            .Value = fpValue
            ' Example: fpValue 0, ShowZero False, InputZero True, isLocked False gives an empty
            ' cell. The same call with isLocked True keeps the stored 0, and with InputZero False
            ' the 0 also stays.
            If (Not ShowZero And fpValue = 0) And InputZero And Not isLocked Then
                .Value = Nothing
            End If
            .Locked = isLocked

            .HorizontalAlignment = HAlign
            .VerticalAlignment = VAlign

            ' As in CurrencyCellSettings, an empty FormulaString means the cell's formula is not
            ' touched.
            If FormulaString <> "" Then .Formula = FormulaString

            If RowSpan > 1 Then .RowSpan = RowSpan
            If ColSpan > 1 Then .ColumnSpan = ColSpan

            If isPFont Then
                .Font = New System.Drawing.Font("MS PGothic", FontSize)
            Else
                .Font = New System.Drawing.Font("MS Gothic", FontSize)
            End If
        End With

    End Sub
    ' =====================================================================================
    '   日付セル設定処理
    '       プロパティセット
    '   Ver 1.0.0
    ' =====================================================================================
    Public Shared Sub DateCellSettings( _
        ByRef fpCell As FarPoint.Win.Spread.Cell, _
        ByVal fpValue As Date, _
        Optional ByVal isLocked As Boolean = False, _
        Optional ByVal HAlign As CellHorizontalAlignment = CellHorizontalAlignment.Left, _
        Optional ByVal VAlign As CellVerticalAlignment = CellVerticalAlignment.Center, _
        Optional ByVal AllowWrap As Boolean = False, _
        Optional ByVal RowSpan As Integer = 1, _
        Optional ByVal ColSpan As Integer = 1, _
        Optional ByVal isPFont As Boolean = False, _
        Optional ByVal FontSize As Decimal = 11.25)

        '1 パラメータ取得
        'ないよ

        '2 チェック
        'ないよ

        '3 セル設定
        Dim objDateTime As New CellType.DateTimeCellType
        ' AM and PM strings are emptied and the separators are fixed to "/" and ":", so the
        ' display does not depend on those culture settings. No explicit date format is set here,
        ' so the cell type's own format is used.
        With objDateTime
            .AMString = String.Empty                        ' AM表示なし
            .PMString = String.Empty                        ' PM表示なし
            ' Allowed dates run from 1951-01-01 through 2099-12-31 inclusive. The same range is
            ' hard-coded in DateNullCellSettings, so both places must change together.
            .MinimumDate = New Date(1951, 1, 1)             ' 最小日付（開始日）
            .MaximumDate = New Date(2099, 12, 31)           ' 最大日付（終了日）
            .WordWrap = AllowWrap                           ' 行の折り返し
            .DateSeparator = "/"
            .TimeSeparator = ":"
        End With

        With fpCell
            .CellType = objDateTime
            ' fpValue is a Date, which cannot be Nothing. For a cell that should start empty,
            ' DateNullCellSettings is the routine that clears the value.
            .Value = fpValue
            .Locked = isLocked
            .HorizontalAlignment = HAlign
            .VerticalAlignment = VAlign

            If RowSpan > 1 Then .RowSpan = RowSpan
            If ColSpan > 1 Then .ColumnSpan = ColSpan

            If isPFont Then
                .Font = New System.Drawing.Font("MS PGothic", FontSize)
            Else
                .Font = New System.Drawing.Font("MS Gothic", FontSize)
            End If
        End With

    End Sub
    ' =====================================================================================
    '   日付型セッティング（NULL Value）
    '   Ver 1.0.0
    ' =====================================================================================
    Public Shared Sub DateNullCellSettings( _
        ByRef fpCell As FarPoint.Win.Spread.Cell, _
        Optional ByVal isLocked As Boolean = False, _
        Optional ByVal HAlign As CellHorizontalAlignment = CellHorizontalAlignment.Left, _
        Optional ByVal VAlign As CellVerticalAlignment = CellVerticalAlignment.Center, _
        Optional ByVal AllowWrap As Boolean = False, _
        Optional ByVal RowSpan As Integer = 1, _
        Optional ByVal ColSpan As Integer = 1, _
        Optional ByVal isPFont As Boolean = False, _
        Optional ByVal FontSize As Decimal = 11.25)

        '1 パラメータ取得
        'ないよ

        '2 チェック
        'ないよ

        '3 セル設定
        Dim objDateTime As New CellType.DateTimeCellType
        ' Identical date cell type settings to DateCellSettings; the only difference is that the
        ' cell value is cleared instead of being filled.
        With objDateTime
            .AMString = String.Empty                        ' AM表示なし
            .PMString = String.Empty                        ' PM表示なし
            .MinimumDate = New Date(1951, 1, 1)             ' 最小日付（開始日）
            .MaximumDate = New Date(2099, 12, 31)           ' 最大日付（終了日）
            .WordWrap = AllowWrap                           ' 行の折り返し
            .DateSeparator = "/"
            .TimeSeparator = ":"
        End With

        With fpCell
            .CellType = objDateTime
            .Locked = isLocked
            ' The value is set to Nothing after the cell type and lock are applied, so the cell
            ' ends up empty whatever it held before, even when locked.
            .Value = Nothing
            .HorizontalAlignment = HAlign
            .VerticalAlignment = VAlign

            If RowSpan > 1 Then .RowSpan = RowSpan
            If ColSpan > 1 Then .ColumnSpan = ColSpan

            If isPFont Then
                .Font = New System.Drawing.Font("MS PGothic", FontSize)
            Else
                .Font = New System.Drawing.Font("MS Gothic", FontSize)
            End If
        End With

    End Sub
    ' =====================================================================================
    '   コンボボックスセル設定処理
    '       プロパティセット
    '   Ver 1.0.0
    ' =====================================================================================
    Public Shared Sub ConboBoxCellSettings( _
        ByRef fpCell As FarPoint.Win.Spread.Cell, _
        ByVal cbText() As String, ByVal cbValue() As String, _
        Optional ByVal isLocked As Boolean = False, _
        Optional ByVal HAlign As CellHorizontalAlignment = CellHorizontalAlignment.Left, _
        Optional ByVal VAlign As CellVerticalAlignment = CellVerticalAlignment.Center, _
        Optional ByVal AllowWrap As Boolean = False, _
        Optional ByVal RowSpan As Integer = 1, Optional ByVal ColSpan As Integer = 1, _
        Optional ByVal isPFont As Boolean = False, _
        Optional ByVal FontSize As Decimal = 11.25)

        '1 パラメータ取得
        'ないよ

        '2 チェック
        'ないよ

        '3 セル設定
        Dim objCombo As New CellType.ComboBoxCellType
        ' cbText and cbValue are used as parallel arrays: item i of cbText is shown in the list
        ' and item i of cbValue is its data. Both arrays should have the same length and order.
        With objCombo
            .Items = cbText
            .ItemData = cbValue
            ' With EditorValue set to ItemData, the cell's value is the cbValue entry of the
            ' chosen item, not the displayed text. For example, choosing the second text stores
            ' cbValue(1).
            .EditorValue = CellType.EditorValue.ItemData    ' データを格納する属性を指定（コード データ）
        End With

        ' No value is assigned, so whatever the cell already holds stays in place. It is read
        ' through ItemData against the new list.
        With fpCell
            .CellType = objCombo
            .Locked = isLocked

            .HorizontalAlignment = HAlign
            .VerticalAlignment = VAlign

            If RowSpan > 1 Then .RowSpan = RowSpan
            If ColSpan > 1 Then .ColumnSpan = ColSpan

            If isPFont Then
                .Font = New System.Drawing.Font("MS PGothic", FontSize)
            Else
                .Font = New System.Drawing.Font("MS Gothic", FontSize)
            End If
        End With

    End Sub
    ' =====================================================================================
    '   ボタン型セッティング
    '   Ver 1.0.0
    ' =====================================================================================
    Public Shared Sub ButtonCellSettings( _
        ByRef fpCell As FarPoint.Win.Spread.Cell, _
        Optional ByVal fpBtnText As String = "", _
        Optional ByVal fpImage As System.Drawing.Image = Nothing, _
        Optional ByVal isLocked As Boolean = False, _
        Optional ByVal HAlign As CellHorizontalAlignment = CellHorizontalAlignment.Center, _
        Optional ByVal VAlign As CellVerticalAlignment = CellVerticalAlignment.Center, _
        Optional ByVal AllowWrap As Boolean = False, _
        Optional ByVal RowSpan As Integer = 1, Optional ByVal ColSpan As Integer = 1, _
        Optional ByVal isPFont As Boolean = False, _
        Optional ByVal FontSize As Decimal = 11.25)

        '1 パラメータ取得
        'ないよ

        '2 チェック
        'ないよ

        '3 セル設定
        Dim objCombo As New CellType.ButtonCellType
        ' The button shows fpBtnText and, when given, fpImage. Both default to empty, so a call
        ' with only the cell gives a button with no caption and no picture.
        With objCombo
            .Text = fpBtnText
            ' Picture receives Nothing when no image is passed, which leaves the button without an
            ' image.
            .Picture = fpImage
        End With

        ' Buttons default to centred horizontal alignment, unlike the text and date cells, which
        ' default to left.
        With fpCell
            .CellType = objCombo
            .Locked = isLocked

            .HorizontalAlignment = HAlign
            .VerticalAlignment = VAlign

            If RowSpan > 1 Then .RowSpan = RowSpan
            If ColSpan > 1 Then .ColumnSpan = ColSpan

            If isPFont Then
                .Font = New System.Drawing.Font("MS PGothic", FontSize)
            Else
                .Font = New System.Drawing.Font("MS Gothic", FontSize)
            End If
        End With

    End Sub


    ' =====================================================================================
    '   テキスト型列設定処理
    '       プロパティセット
    '   Ver 1.0.0
    ' =====================================================================================
    Public Shared Sub TextColumnSettings2( _
        ByRef fpColumn As FarPoint.Win.Spread.Column, _
        Optional ByVal isLocked As Boolean = False, _
        Optional ByVal colWidth As Integer = 80, _
        Optional ByVal isVisible As Boolean = True, _
        Optional ByVal MaxLength As Integer = 0, _
        Optional ByVal HAlign As CellHorizontalAlignment = CellHorizontalAlignment.Left, _
        Optional ByVal VAlign As CellVerticalAlignment = CellVerticalAlignment.Center, _
        Optional ByVal AllowWrap As Boolean = False, _
        Optional ByVal isPFont As Boolean = False, _
        Optional ByVal FontSize As Decimal = 11.25, _
        Optional ByVal CharaSet As CellType.CharacterSet = CellType.CharacterSet.Ascii, _
        Optional ByVal CellColor As Drawing.KnownColor = Drawing.KnownColor.White)

        '1 パラメータ取得
        'ないよ

        '2 チェック
        'ないよ

        '3 セル設定
        Dim objText As New CellType.TextCellType
        ' Same text cell type as TextChildColumnSettings, including the Ascii default for the
        ' character set. This routine differs only in the extra background colour argument.
        With objText
            .WordWrap = AllowWrap
            .MaxLength = MaxLength
            .CharacterSet = CharaSet
        End With

        ' Column-level settings here apply to the column as a whole. The cell routines above
        ' assign the same properties on single cells of that column.
        With fpColumn
            .CellType = objText
            .Width = colWidth

            .Locked = isLocked

            .HorizontalAlignment = HAlign
            .VerticalAlignment = VAlign

            .Visible = isVisible

            If isPFont Then
                .Font = New System.Drawing.Font("MS PGothic", FontSize)
            Else
                .Font = New System.Drawing.Font("MS Gothic", FontSize)
            End If
            ' The KnownColor argument is turned into a Color with FromKnownColor. The default
            ' White is always applied, so calling without CellColor resets any earlier column
            ' colour to white.
            .BackColor = Drawing.Color.FromKnownColor(CellColor)
        End With

    End Sub


    ' =====================================================================================
    '   テキスト型列設定処理
    '       プロパティセット　グリーン
    '   Ver 1.0.0
    ' =====================================================================================
    Public Shared Sub TextColumnSettings2G( _
        ByRef fpColumn As FarPoint.Win.Spread.Column, _
        Optional ByVal isLocked As Boolean = False, _
        Optional ByVal colWidth As Integer = 80, _
        Optional ByVal isVisible As Boolean = True, _
        Optional ByVal MaxLength As Integer = 0, _
        Optional ByVal HAlign As CellHorizontalAlignment = CellHorizontalAlignment.Left, _
        Optional ByVal VAlign As CellVerticalAlignment = CellVerticalAlignment.Center, _
        Optional ByVal AllowWrap As Boolean = False, _
        Optional ByVal isPFont As Boolean = False, _
        Optional ByVal FontSize As Decimal = 11.25, _
        Optional ByVal CharaSet As CellType.CharacterSet = CellType.CharacterSet.Ascii, _
        Optional ByVal CellColor As Drawing.KnownColor = Drawing.KnownColor.White)

        '1 パラメータ取得
        'ないよ

        '2 チェック
        'ないよ

        '3 セル設定
        Dim objText As New CellType.TextCellType
        ' Performs exactly the same steps as TextColumnSettings2 with the same defaults. The
        ' background colour comes only from CellColor, which defaults to White.
        With objText
            .WordWrap = AllowWrap
            .MaxLength = MaxLength
            .CharacterSet = CharaSet
        End With

        With fpColumn
            .CellType = objText
            .Width = colWidth

            .Locked = isLocked

            .HorizontalAlignment = HAlign
            .VerticalAlignment = VAlign

            .Visible = isVisible

            If isPFont Then
                .Font = New System.Drawing.Font("MS PGothic", FontSize)
            Else
                .Font = New System.Drawing.Font("MS Gothic", FontSize)
            End If
            ' As in TextColumnSettings2, the column background is always overwritten, with White
            ' when no colour is passed.
            .BackColor = Drawing.Color.FromKnownColor(CellColor)
        End With

    End Sub

    ' =====================================================================================
    '   金額列設定処理
    '       プロパティセット
    '   Ver 1.0.0
    ' =====================================================================================
    Public Shared Sub CurrencyColumnSettings2( _
        ByRef fpColumn As FarPoint.Win.Spread.Column, _
        Optional ByVal isLocked As Boolean = False, _
        Optional ByVal colWidth As Integer = 80, _
        Optional ByVal DecSize As Integer = 0, _
        Optional ByVal MaxValue As Decimal = Decimal.MaxValue, _
        Optional ByVal MinValue As Decimal = Decimal.MinValue, _
        Optional ByVal HAlign As CellHorizontalAlignment = CellHorizontalAlignment.Right, _
        Optional ByVal VAlign As CellVerticalAlignment = CellVerticalAlignment.Center, _
        Optional ByVal AllowWrap As Boolean = False, _
        Optional ByVal FormulaString As String = "", _
        Optional ByVal isPFont As Boolean = False, _
        Optional ByVal FontSize As Decimal = 11.25, _
        Optional ByVal ShowZero As Boolean = True, _
        Optional ByVal CellColor As Drawing.KnownColor = Drawing.KnownColor.White)

        '1 パラメータ取得
        'ないよ

        '2 チェック
        'ないよ

        '3 セル設定
        Dim objCurency As New CellType.CurrencyCellType
        ' The column currency format matches the cell routines: comma separators, no currency
        ' symbol, red negatives and DecSize decimal places.
        With objCurency
            .WordWrap = AllowWrap                       ' 行の折り返し
            .DecimalPlaces = DecSize
            ' Decimal.MaxValue and Decimal.MinValue act as "not given" markers, so the cell type's
            ' own limits stay unless the caller passes a bound. This differs from the cell
            ' routines, whose defaults of twelve nines are always written.
            If Not MaxValue.Equals(Decimal.MaxValue) Then .MaximumValue = MaxValue            ' 最大値
            If Not MinValue.Equals(Decimal.MinValue) Then .MinimumValue = MinValue            ' 最小値
            .NegativeRed = True
            .Separator = ","
            .ShowCurrencySymbol = False
            .ShowSeparator = True

            ' As in CurrencyCellSettings2, the zero format depends only on ShowZero: False gives
            ' LeadingZero No and FixedPoint False, and True gives Yes and True.
            If Not ShowZero Then
                .LeadingZero = LeadingZero.No
                .FixedPoint = False
            Else
                .LeadingZero = LeadingZero.Yes
                .FixedPoint = True
            End If

        End With

        ' Unlike the text column routines, there is no visibility argument and no Visible
        ' assignment, so the column keeps its current shown or hidden state.
        With fpColumn
            .CellType = objCurency
            .Width = colWidth
            .Locked = isLocked

            .HorizontalAlignment = HAlign
            .VerticalAlignment = VAlign

            ' A column formula is set only for a non-empty string. The default leaves any existing
            ' column formula untouched.
            If FormulaString <> "" Then .Formula = FormulaString

            ' The font rule is the same as everywhere else: the proportional Gothic when isPFont
            ' is True, otherwise the fixed-pitch Gothic, both at FontSize points.
            If isPFont Then
                .Font = New System.Drawing.Font("MS PGothic", FontSize)
            Else
                .Font = New System.Drawing.Font("MS Gothic", FontSize)
            End If
            .BackColor = Drawing.Color.FromKnownColor(CellColor)
        End With

    End Sub

End Class
End Namespace
