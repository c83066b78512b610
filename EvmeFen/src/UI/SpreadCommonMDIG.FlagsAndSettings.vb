' Shared helpers for configuring FarPoint Spread grids. Date and time helpers build a new
' DateTimeCellType, and the text helper builds a TextCellType; each then applies it, with lock
' state, alignment, font and colour or span, to one column or one cell. The remaining methods work
' on a whole spread: switching the focus indicator between two paired spreads, deciding whether a
' spread keeps permanent edit mode from its active cell's type and lock, silencing the F1 to F12
' keys, painting error or warning backgrounds and re-showing columns. Each call creates its own
' cell type and renderer objects, so no state is shared between methods.
Option Strict On
Option Explicit On
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

Namespace UI
Partial Public Class SpreadCommonMDIG

#Region "定数定義"

  ''' <summary> 更新フラグ </summary>
  Public Enum UpdateFlg
    ''' <summary>
    ''' Explicit values fix each update state's integer, so a flag stored or compared as a number
    ''' keeps its meaning.
    ''' </summary>
    NonUpdate = 0
    isUpdate = 1
    Insert = 2
    Delete = 3
  End Enum

  ''' <summary>
  ''' isTrue is 0 and isFalse is 1, the reverse of Visual Basic's CInt(True) = -1 and CInt(False) =
  ''' 0, so go through this enum rather than converting a Boolean.
  ''' </summary>
  Public Enum TrueFalseFlg
    isTrue = 0
    isFalse = 1
  End Enum

#End Region

#Region "セル高さ・行数制限 MaxLength"

#Region "日付・時刻"

  ''' <summary>
  ''' DateTimeCellType・・・日付なし
  ''' </summary>
  '''<param name="fpColumn"> 対象列</param>
  '''<param name="isLocked"> スプレッドのActivateChange2メソッドを使って
  '''設定する場合、必ず指定！　isLocked = (False = スプレッドの英数セル保護を解除
  '''以外を設定)</param>
  '''<param name="colWidth">列の幅指定</param>
  '''<param name="HAlign">   セル文字配置  wordCellType</param>
  '''<param name="VAlign"> 縦位置指定</param>
  '''<param name="FontSize">  フォントのサイズ</param>
  Public Shared Sub DateColumnSettings2(ByRef fpColumn As FarPoint.Win.Spread.Column _
                                        , Optional ByVal isLocked As Boolean = False _
                                        , Optional ByVal colWidth As Integer = 80 _
                                        , Optional ByVal HAlign As FarPoint.Win.Spread.CellHorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left _
                                        , Optional ByVal VAlign As FarPoint.Win.Spread.CellVerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center _
                                        , Optional ByVal AllowWrap As Boolean = False _
                                        , Optional ByVal RowSpan As Integer = 1 _
                                        , Optional ByVal ColSpan As Integer = 1 _
                                        , Optional ByVal isPFont As Boolean = False _
                                        , Optional ByVal FontSize As Decimal = 11.25D _
                                        , Optional ByVal CellColor As KnownColor = KnownColor.White)

    ' A new cell type per call means columns configured separately never share one instance, so
    ' later edits to one column's type do not reach another.
    Dim wordCellType As New DateTimeCellType
    With wordCellType

      .AMString = String.Empty
      .PMString = String.Empty
      ' Entry is limited to 1951-01-01 through 2099-12-31; the empty AM and PM strings leave no
      ' meridian text in the display.
      .MinimumDate = New DateTime(1951, 1, 1)
      .MaximumDate = New DateTime(2099, 12, 31)
      .WordWrap = AllowWrap
      .DateSeparator = "/"
      .TimeSeparator = ":"

    End With

    ' Settings apply to the whole column. The RowSpan and ColSpan parameters are not applied here,
    ' unlike the cell helpers.
    With fpColumn
      .CellType = wordCellType        ' 　CellType
      .Locked = isLocked              ' スプレッドのActivateChangeメソッドを
      '                               使用したセル保護の入力モード
      .HorizontalAlignment = HAlign   ' セル文字配置  wordCellType
      .VerticalAlignment = VAlign
      ' isPFont picks the proportional face; otherwise the fixed-width face is used. FontSize is
      ' Decimal here and narrowed with CSng, so the default 11.25 becomes 11.25F.
      If isPFont = True Then
        .Font = New Font("MS PGothic", CSng(FontSize))
      Else
        .Font = New Font("MS Gothic", CSng(FontSize))
      End If
      ' The KnownColor enum value is turned into a Color; the default White gives a plain
      ' background.
      .BackColor = Color.FromKnownColor(CellColor)
      .Width = colWidth
    End With

  End Sub

  ''' <summary>
  ''' DateTimeCellType・・・時刻
  ''' </summary>
  '''<param name="fpCell">   対象セル</param>
  '''<param name="fpValue"> 対象セルの表示値</param>
  '''<param name="isLocked"> 対象セルの保護 isLocked = (False = アクティブ)</param>
  '''<param name="HAlign">   セル文字配置  Spread.CellHorizontalAlignment Normal・・・初期値</param>
  '''<param name="VAlign"> 縦位置指定</param>
  '''<param name="DisplaySecond">("H:mm' 秒の表示非表示</param>
  '''<param name="RowSpan">統合（行数）</param>
  '''<param name="ColSpan">統合 (列数)</param>
  '''<param name="SpinButtonOn">スピンボタン 非表示＝false</param>
  ''' <permission cref="9.1">Spreadの値設定のための日付、時間設定ルーチン</permission>
  Public Shared Sub TimeCellSettings(ByRef fpCell As Cell _
                                     , ByVal fpValue As DateTime _
                                     , Optional ByVal isLocked As Boolean = False _
                                     , Optional ByVal HAlign As FarPoint.Win.Spread.CellHorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right _
                                     , Optional ByVal VAlign As FarPoint.Win.Spread.CellVerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center _
                                     , Optional ByVal AllowWrap As Boolean = False _
                                     , Optional ByVal RowSpan As Integer = 1 _
                                     , Optional ByVal ColSpan As Integer = 1 _
                                     , Optional ByVal DisplaySecond As Boolean = True _
                                     , Optional ByVal SpinButtonOn As Boolean = True _
                                     , Optional ByVal isPFont As Boolean = False _
                                     , Optional ByVal FontSize As Integer = 10)

    ' Same date bounds as the column helper, but this cell type is applied to a single cell
    ' together with its value.
    Dim celltype As New DateTimeCellType  ' 　CellType

    With celltype
      .AMString = String.Empty
      .PMString = String.Empty
      .MinimumDate = New DateTime(1951, 1, 1)
      .MaximumDate = New DateTime(2099, 12, 31)

      ' The default time's date part equals MinimumDate, so a time entered with no date still
      ' falls inside the allowed range.
      .TimeDefault = New DateTime(1951, 1, 1, 0, 0, 0)
      .WordWrap = AllowWrap

      .TimeSeparator = ":"
      .SpinButton = SpinButtonOn

      ' True uses the TimeOnly format, whose pattern comes from the system settings. False uses
      ' "H:mm", a 24-hour clock without a leading zero, so 09:05:30 shows as "9:05" and 14:30 as
      ' "14:30".
      If DisplaySecond = True Then
        .DateTimeFormat = DateTimeFormat.TimeOnly
      Else
        .DateTimeFormat = DateTimeFormat.UserDefined
        .UserDefinedFormat = "H:mm"
      End If
    End With

    ' CellType is assigned before Value so the value is stored with the time cell type already in
    ' place.
    With fpCell
      .CellType = celltype          ' 　CellType
      .Value = fpValue                 ' 　セルの表示値
      .Locked = isLocked              ' スプレッドのActivateChangeメソッドを
      '                               使用したセル保護の入力モード
      .HorizontalAlignment = HAlign   ' セル文字配置  wordCellType
      .VerticalAlignment = VAlign

      ' Spans are set only when greater than 1, so passing 1 or less leaves any span the cell
      ' already has unchanged instead of resetting it.
      If RowSpan > 1 Then .RowSpan = RowSpan
      If ColSpan > 1 Then .ColumnSpan = ColSpan

      ' The Integer FontSize widens to Single implicitly, so only whole point sizes are possible
      ' here.
      If isPFont = True Then
        .Font = New Font("MS PGothic", FontSize)
      Else
        .Font = New Font("MS Gothic", FontSize)
      End If
    End With

  End Sub

  ''' <summary>
  ''' SetFocusRenderer・・・Spreadでの2分割フォーカスの指定
  ''' </summary>
  '''<param name="strSprFocus"> 2分割スプレット（Spr1, Spr2)に現在フォーカスが指定されている方のNAME </param>
  '''<param name="Spr1">       2分割スプレット 1シート目</param>
  '''<param name="Spr2">       2分割スプレット 2シート目</param>
  ''' <param name="Reverse">
  '''  指定スプレッドが入力あり項目"BackColorOnFocusSpecial"の場合、ハイライトしたいスプレッドtrueを設定 </param>
  ''' <permission cref="9.2">2分割スプレッドのフォーカス設定ルーチン</permission>
  Public Shared Sub SetFocusRenderer(ByVal strSprFocus As String, ByRef Spr1 As FarPoint.Win.Spread.FpSpread _
                                     , ByRef Spr2 As FarPoint.Win.Spread.FpSpread, Optional ByVal Reverse As Boolean = False)

    Dim wFocusRenderer1 As SolidFocusIndicatorRenderer
    Dim wFocusRenderer2 As SolidFocusIndicatorRenderer
    Dim dcolor As Color = Color.DarkBlue

    ' Both renderers use the same colour. The unfocused spread gets thickness 0, so it shows no
    ' indicator, and the focused one gets a 1-pixel border.
    wFocusRenderer1 = New SolidFocusIndicatorRenderer(dcolor, 0) ' NOFOCUSのスプレッドのチェックセル＜チェック色＞
    wFocusRenderer2 = New SolidFocusIndicatorRenderer(dcolor, 1) '   FOCUSのスプレッド セル枠色

    ' Only "FPS1" or an empty string counts as the first spread. Any other string, including a
    ' mistyped name, moves focus to Spr2.
    If strSprFocus = "FPS1" Or strSprFocus = "" Then                  '' ←現在フォーカスが指定されている方
      Spr1.Focus()                                                    'Focus指定
      Spr1.FocusRenderer = wFocusRenderer2                            '＜フォーカス当たってる方＞
      Spr2.FocusRenderer = wFocusRenderer1                            '＜フォーカス外の方＞
    Else                                                              '' ←現在フォーカスが指定されている方
      Spr2.Focus()                                                    'Focus指定
      Spr1.FocusRenderer = wFocusRenderer1
      Spr2.FocusRenderer = wFocusRenderer2
    End If
  End Sub

  ''' <summary>
  ''' SpreadEditSettings・・・クソスプレッドの入力モード制御（DRスプレッドは、すべてテキストセルにつき）
  ''' </summary>
  '''<param name="spd">      対象のスプレット</param>
  '''<param name="SetEditModeParmanent"> 入力モードの解除 no→解除   初期値・・・入力モード設定</param>
  ''' <remarks>失敗したらスプレットは初期値（入力モード設定）にすればいい</remarks>
  ''' <permission cref="6">スプレッドの初期設定ルーチン</permission>
  Public Shared Sub SpreadEditSettings(ByRef spd As FarPoint.Win.Spread.FpSpread, Optional ByVal SetEditModeParmanent As Boolean = True)

    Dim strCell As String
    Dim intSpr1Row As Integer
    Dim intSpr1Col As Integer

    ' SetEditModeParmanent = FALSE の場合
    spd.EditModePermanent = SetEditModeParmanent

    ' When False is requested, the assignment above already turned permanent edit mode off, so
    ' there is nothing more to check.
    If SetEditModeParmanent = False Then Exit Sub

    ' Edit mode is reset to False and turned back on only when the active cell resolves to an
    ' unlocked TextCellType. For example, an unlocked text cell gives True, while a locked text
    ' cell or a date cell gives False.
    With spd.ActiveSheet
      intSpr1Row = .ActiveRowIndex
      intSpr1Col = .ActiveColumnIndex
      '全てのスプレットは入力モードでそもそもスタートすべし
      spd.EditModePermanent = False
      strCell = ""

      ' A type set on the cell itself wins. When GetCellType gives Nothing, the active column's
      ' CellType and Locked decide instead.
      If IsNothing(.GetCellType(intSpr1Row, intSpr1Col)) = False Then
        strCell = .GetCellType(intSpr1Row, intSpr1Col).ToString

        If TypeOf .GetCellType(intSpr1Row, intSpr1Col) Is TextCellType Then
          If .Cells.Item(intSpr1Row, intSpr1Col).Locked = False Then
            ' 入力モードスタート
            spd.EditModePermanent = True
          End If
        End If
      Else
        ' If the column has no cell type either, the TypeOf test below is False and edit mode
        ' stays off.
        If IsNothing(.Columns(intSpr1Col).CellType) = False Then strCell = .Columns(intSpr1Col).CellType.ToString
        If TypeOf .Columns(intSpr1Col).CellType Is TextCellType Then
          If .Columns(intSpr1Col).Locked = False Then
            ' 入力モードスタート
            spd.EditModePermanent = True
          End If
        End If
      End If
    End With

  End Sub

  ''' <summary>
  ''' SpreadSettingsDR・・・	スプレッドの初期設定ルーチン
  ''' </summary>
  '''<param name="spd">      対象のスプレット</param>
  ''' <remarks>Excelモードの指定</remarks>
  ''' <permission cref="5">スプレッドの初期設定ルーチン</permission>
  Public Shared Sub SpreadSettingsDR(ByRef spd As FarPoint.Win.Spread.FpSpread, Optional ByVal isBackColorSetting As Boolean = True)
    ' EditModeReplace makes typing into a cell replace its existing text instead of appending to
    ' it.
    Dim wInputMap As InputMap

    With spd
      '動作の指定
      .EditModeReplace = True
      ' Each unmodified F1 to F12 key is mapped to SpreadActions.None in the map used while a
      ' child of the spread has focus, so the spread's own bindings for these keys do nothing.
      ' Combinations with Shift, Ctrl or Alt are left alone. The puts are skipped if no map is
      ' returned.
      wInputMap = .GetInputMap(InputMapMode.WhenAncestorOfFocused)
      If IsNothing(wInputMap) = False Then
        wInputMap.Put(New Keystroke(Keys.F1, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
        wInputMap.Put(New Keystroke(Keys.F2, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
        wInputMap.Put(New Keystroke(Keys.F3, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
        wInputMap.Put(New Keystroke(Keys.F4, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
        wInputMap.Put(New Keystroke(Keys.F5, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
        wInputMap.Put(New Keystroke(Keys.F6, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
        wInputMap.Put(New Keystroke(Keys.F7, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
        wInputMap.Put(New Keystroke(Keys.F8, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
        wInputMap.Put(New Keystroke(Keys.F9, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
        wInputMap.Put(New Keystroke(Keys.F10, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
        wInputMap.Put(New Keystroke(Keys.F11, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
        wInputMap.Put(New Keystroke(Keys.F12, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
      End If
    End With
  End Sub

#End Region

#Region " 色設定 "

  ''' <summary>
  ''' SetErrorCellColor2・・・	エラーによるセールの色変更＜エラー行のセル色をマゼンタに変える＞
  ''' </summary>
  '''<param name="cell">      対象のセール</param>
  Public Shared Sub SetErrorCellColor2(ByRef cell As Cell)
    ' Overwrites whatever background the cell had. Nothing here restores it, so callers must reset
    ' the colour themselves to clear the error mark.
    cell.BackColor = Color.Magenta
  End Sub

  ''' <summary>
  ''' SetWarningCellColor・・・	警告によるセールの色変更＜警告セルの色を黄色に変える＞
  ''' </summary>
  '''<param name="cell">      対象のセール</param>
  Public Shared Sub SetWarningCellColor(ByRef cell As Cell)
    ' Like the error colour, yellow replaces the previous background and stays until a caller sets
    ' another colour.
    cell.BackColor = Color.Yellow
  End Sub

#End Region

#Region " 通常セル設定 "

  ''' <summary>
  ''' 通常セル
  ''' </summary>
  '''<param name="fpCell">   対象セル</param>
  '''<param name="fpValue">   対象セルの表示値</param>
  '''<param name="isLocked"> 対象セルの保護 isLocked = (False = アクティブ)</param>
  '''<param name="MaxLength"> 許容入力文字数 </param>
  '''<param name="HAlign">   セル文字配置  Spread.CellHorizontalAlignment Normal・・・初期値</param>
  '''<param name="VAlign">   縦位置指定</param>
  '''<param name="AllowWrap">   桁の折り返し</param>
  '''<param name="RowSpan">統合（行数）</param>
  '''<param name="ColSpan">統合 (列数)</param>
  ''' <permission cref="9.1">Spreadの値設定のための英数設定ルーチン</permission>
  Public Shared Sub AlphaNumericCellSettings(ByRef fpCell As Cell _
          , ByVal fpValue As Object _
          , Optional ByVal isLocked As Boolean = False _
          , Optional ByVal MaxLength As Integer = 0 _
          , Optional ByVal HAlign As FarPoint.Win.Spread.CellHorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left _
          , Optional ByVal VAlign As FarPoint.Win.Spread.CellVerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top _
          , Optional ByVal AllowWrap As Boolean = False _
          , Optional ByVal RowSpan As Integer = 1 _
          , Optional ByVal ColSpan As Integer = 1 _
          , Optional ByVal isPFont As Boolean = False _
          , Optional ByVal FontSize As Integer = 10)

    ' CharacterSet.AlphaNumeric restricts what can be typed into the cell. MaxLength is passed
    ' through unchanged, including the default 0.
    Dim celltype As New TextCellType              ' 　CellType
    With celltype
      .WordWrap = AllowWrap                              ' 桁折返し
      .MaxLength = MaxLength                             ' 最大入力文字数
      .CharacterSet = CharacterSet.AlphaNumeric
    End With

    With fpCell
      .CellType = celltype                                 ' 　CellType
      .Value = fpValue                                     ' 　セルの表示値
      .Locked = isLocked                                   ' スプレッドのActivateChangeメソッドを
      '使用したセル保護の入力モード
      .HorizontalAlignment = HAlign                        ' セル文字配置  wordCellType
      .VerticalAlignment = VAlign

      If RowSpan > 1 Then .RowSpan = RowSpan
      If ColSpan > 1 Then .ColumnSpan = ColSpan

      If isPFont = True Then
        .Font = New Font("MS PGothic", FontSize)
      Else
        ' This branch uses the font name written in Japanese script, whereas the other helpers
        ' pass "MS Gothic" in Latin letters.
        .Font = New Font("ＭＳ ゴシック", FontSize)
      End If
    End With
  End Sub

#End Region

#Region " 列の微調整 "

  ''' <summary>
  ''' DisplaySpreadCol
  ''' </summary>
  '''<param name="spd">   対象スプレッド</param>
  '''<param name="ColParam">   表示列</param>
  ''' <permission cref="9.6">列非表示 列表示</permission>
  Public Shared Sub DisplaySpreadCol(ByVal spd As FarPoint.Win.Spread.FpSpread, ByVal ParamArray ColParam() As Integer)
    ' Only sets Visible to True on the active sheet, so it never hides anything. For example,
    ' DisplaySpreadCol(spd, 2, 5) shows columns 2 and 5, and an empty list leaves every column as
    ' it was.
    Dim Col As Integer

    For Each Col In ColParam
      spd.ActiveSheet.Columns(Col).Visible = True
    Next

  End Sub

#End Region


#End Region

End Class

End Namespace
