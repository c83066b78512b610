' Applies a value and its appearance to a WinForms TextBox in one shared call. The value is
' converted according to the chosen data type and formatted with Strings.Format. Enabled state,
' read-only state, tab stop, colours, alignment, length limit, multiline mode, scroll bars and
' font are then set.
Namespace UI
''' <summary>
''' 複数フォームで使うテキストボックスコントロールの設定を記述するクラス
''' </summary>
''' <remarks></remarks>
Public Class TextBoxCommon

    ''' <summary>
    ''' txt用定数
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum txtDataType As Integer
        ''' <summary>定数：文字</summary>
        [Char]
        ''' <summary>定数：数値</summary>
        Number
        ''' <summary>定数：日付</summary>
        [Date]
        ''' <summary>定数：式</summary>
        Expression
    End Enum

    ''' <summary>
    ''' テキストボックス設定用関数
    ''' </summary>
    ''' <param name="txt">テキストボックス</param>
    ''' <param name="txtValue">値</param>
    ''' <param name="Type">型</param>
    ''' <param name="txtEnable">使用可不可</param>
    ''' <param name="txtBack">背景色</param>
    ''' <param name="HAlign">水平方向の配置</param>
    ''' <param name="txtFormat">書式</param>
    ''' <param name="txtRead">読み取り専用かどうか</param>
    ''' <param name="tabStop">タブストップ</param>
    ''' <param name="MaxLength">テキスト最大文字数</param>
    ''' <param name="txtFore">前景色</param>
    ''' <param name="FontName">フォント名</param>
    ''' <param name="FontSize">フォントサイズ</param>
    ''' <param name="FontS">フォントスタイル(太字や斜体、下線など)</param>
    ''' <param name="txtMLine"> 複数行</param>
    ''' <param name="txtScrlBar">スクロールバータイプ</param>
    ''' <remarks></remarks>
    Public Shared Sub TextBoxSettings(ByRef txt As TextBox, _
                                      ByVal txtValue As Object, _
                                      Optional ByVal Type As txtDataType = txtDataType.Expression, _
                                      Optional ByVal txtEnable As Boolean = True, _
                                      Optional ByVal txtBack As KnownColor = KnownColor.White, _
                                      Optional ByVal HAlign As HorizontalAlignment = HorizontalAlignment.Left, _
                                      Optional ByVal txtFormat As String = "", _
                                      Optional ByVal txtRead As Boolean = False, _
                                      Optional ByVal tabStop As Boolean = True, _
                                      Optional ByVal MaxLength As Integer = 0, _
                                      Optional ByVal txtFore As KnownColor = KnownColor.Black, _
                                      Optional ByVal FontName As String = "ＭＳ ゴシック", _
                                      Optional ByVal FontSize As Integer = 10, _
                                      Optional ByVal FontS As FontStyle = FontStyle.Regular, _
                                      Optional ByVal txtMLine As Boolean = False, _
                                      Optional ByVal txtScrlBar As ScrollBars = ScrollBars.None)
        ' txt is only configured inside the With block; the ByRef parameter is never used to
        ' replace the control.
        With txt
            ' A Type outside the four members leaves Text as it was, but all of the property
            ' assignments after the Select still run.
            Select Case Type
                Case txtDataType.[Char], txtDataType.Expression
                    ' Char and the default Expression are handled the same way: the value is cast
                    ' to String and formatted, and an empty txtFormat returns the string
                    ' unchanged.
                    .Text = Format(CType(txtValue, String), txtFormat)
                Case txtDataType.Date
                    ' CType to Date throws InvalidCastException when txtValue cannot be converted
                    ' to a date, for example non-date text.
                    .Text = Format(CType(txtValue, Date), txtFormat)
                Case txtDataType.Number
                    ' CDbl runs before the Integer check, so a non-numeric value throws here. An
                    ' Integer equal to Integer.MinValue (-2147483648) is shown as Double.MinValue
                    ' formatted with txtFormat. Any other value is formatted as is; for example,
                    ' 1234 with "#,##0" shows as 1,234 under comma grouping.
                    Dim dblNum As Double = CDbl(txtValue)
                    If TypeOf txtValue Is Integer Then
                        If CInt(txtValue).Equals(Integer.MinValue) Then
                            dblNum = Double.MinValue
                        End If
                    End If
                    .Text = Format(dblNum, txtFormat)
            End Select
            .Enabled = txtEnable
            .ReadOnly = txtRead
            .TabStop = tabStop
            .BackColor = Color.FromKnownColor(txtBack)
            .ForeColor = Color.FromKnownColor(txtFore)
            .TextAlign = HAlign
            .MaxLength = MaxLength
            .Multiline = txtMLine
            .ScrollBars = txtScrlBar
            ' A new Font is built on every call, with the Integer size converted to Single; for
            ' example, 10 becomes 10.0F, so only whole point sizes can be requested.
            .Font = New Font(FontName, CSng(FontSize), FontS)
        End With
    End Sub

End Class
End Namespace
