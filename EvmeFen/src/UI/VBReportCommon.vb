' Shared helpers that prepare a VBReport XlsReport for output. They set the template file, start
' the report, start a page on a named sheet, size the detail area from template variable
' positions, apply page layout and write typed values into cells. VBReportSettings does the file,
' page and mode steps in one call. VBReportSettings3 covers only the file start and the Excel-mode
' choice, and the VBReportBeginSettings variants cover only the page part, so the split form
' follows the combined method's order: VBReportSettings3 first, then a Begin variant. The detail
' row count and the row after the end marker are returned through ByRef parameters, and the three
' CellSettings methods share one value-conversion step.
Imports Microsoft.Win32

Namespace UI
''' <summary>
''' 複数フォームで作成されているvbrレポートの設定を記述するクラス
''' </summary>
''' <remarks></remarks>
Public Class VBReportCommon

    ''' <summary>
    ''' 関数内で使用しているDatatypeの定数
    ''' </summary>
    ''' <remarks></remarks>
    Enum ExcelDataType As Integer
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
    ''' VBReport9 用エクセル実行の設定を記述するメソッド
    ''' </summary>
    ''' <param name="vbr">VBReportオブジェクト</param>
    ''' <param name="intDetail">明細数</param>
    ''' <param name="strEnd">ラストの変数名称</param>
    ''' <param name="strDetailStart">明細開始の変数名称</param>
    ''' <param name="strDetailEnd">明細終了の変数名称</param>
    ''' <remarks></remarks>
    Public Shared Sub VBReportSettings(ByRef vbr As AdvanceSoftware.VBReport7.Xls.XlsReport, _
                                       ByRef intEnd As Integer, _
                                       ByRef intDetail As Integer, _
                                       ByVal filePath As String, _
                                       ByVal strEnd As String, _
                                       ByVal strDetailStart As String, _
                                       ByVal strDetailEnd As String, _
                                       Optional ByVal vbOrient As AdvanceSoftware.VBReport7.PageOrientation = AdvanceSoftware.VBReport7.PageOrientation.Landscape, _
                                       Optional ByVal vbPaper As System.Drawing.Printing.PaperKind = Drawing.Printing.PaperKind.A4, _
                                       Optional ByVal strSheet As String = "Sheet1", _
                                       Optional ByVal strPage As String = "1", _
                                       Optional ByVal strHeaderL As String = "", _
                                       Optional ByVal strHeaderC As String = "", _
                                       Optional ByVal strHeaderR As String = "", _
                                       Optional ByVal strFooterL As String = "", _
                                       Optional ByVal strFooterC As String = "&P/&N", _
                                       Optional ByVal strFooterR As String = "", _
                                       Optional ByVal vbScale As Integer = 100, _
                                           Optional ByVal vbOrder As AdvanceSoftware.VBReport7.PageOrder = CType(0, AdvanceSoftware.VBReport7.PageOrder), _
                                       Optional ByVal strCaption As String = "サンプル帳票", _
                                       Optional ByVal intXlsMode As Integer = 0)
        ' vbr is only configured inside the With block; the ByRef parameter is never used to
        ' replace the report object.
        With vbr

            ' The template path is assigned before Report.File() and Page.Start. The variable
            ' lookups below come only after Page.Start(strSheet, strPage), so they run once the
            ' page for that sheet has been started.
            .FileName = filePath

            '帳票開始
            .Report.File()

            'ページ設定を開始します
            .Page.Start(strSheet, strPage)

            '明細数のアセンブリ
            Dim intDetailStart As Integer = .GetVarNamePos(strDetailStart).Y
            ' Both detail markers are found by variable name, and only the Y of each position is
            ' used, so the markers' horizontal placement has no effect on the count.
            Dim intDetailEnd As Integer = .GetVarNamePos(strDetailEnd).Y
            ' The detail count is inclusive. A start Y of 5 and an end Y of 14 give 14 - 5 + 1 =
            ' 10 rows. If the end marker lies above the start marker, the result is zero or
            ' negative and is returned as is.
            intDetail = intDetailEnd - intDetailStart + 1
            ' intEnd is the Y one past the end marker; a marker at Y 30 returns 31.
            intEnd = .GetVarNamePos(strEnd).Y + 1

            'ページ動作設定
            .Page.Attr.Size(vbOrient, vbScale, vbPaper)
            ' Adding the two PageCenter flags requests horizontal and vertical centring together.
            .Page.Attr.Center = AdvanceSoftware.VBReport7.PageCenter.Horz + AdvanceSoftware.VBReport7.PageCenter.Vert
            .Page.Attr.Header(strHeaderL, strHeaderC, strHeaderR)
            ' The default centre footer "&P/&N" uses the spreadsheet header codes for page number
            ' and page count, printing text such as 2/5 on the second of five pages.
            .Page.Attr.Footer(strFooterL, strFooterC, strFooterR)
            ' Only this combined method applies vbOrder; none of the Begin variants assigns page
            ' order.
            .Page.Attr.PageOrder = vbOrder

            '実行処理
            Select Case intXlsMode
                ' intXlsMode selects how ExcelMode is set: 0 turns it off, 1 turns it on and 2
                ' decides from the registry. Any other value matches no case and leaves ExcelMode
                ' as it was.
                Case 0
                    .ExcelMode = False
                Case 1
                    .ExcelMode = True
                Case 2
                    Dim regkey As Microsoft.Win32.RegistryKey
                    Dim verCLSID As String

                    ' Opens the ".xls" key under HKEY_CLASSES_ROOT read-only, which is what the
                    ' False argument requests. When the key does not exist, OpenSubKey returns
                    ' Nothing instead of throwing.
                    regkey = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(".xls", False)
                    If regkey Is Nothing Then
                        '.xls拡張子が見つからない時
                        .ExcelMode = False
                    Else
                        '.xls拡張子に関連付けられているアプリケーションがExcelかどうか調べる
                        verCLSID = Converter.ConvNullToString(regkey.GetValue(""), "")
                        ' The key is closed right after its default value is read and before
                        ' ExcelMode is decided, so no registry handle stays open on either branch.
                        regkey.Close()
                        ' Only the emptiness of the converted default value is tested. Any
                        ' non-empty text turns ExcelMode on, and the content of that text is not
                        ' examined.
                        If verCLSID <> "" Then
                            .ExcelMode = True
                        Else
                            .ExcelMode = False
                        End If
                    End If

            End Select

        End With
    End Sub

    ''' <summary>
    ''' VBReport9 用エクセル実行の設定を記述するメソッド
    ''' </summary>
    ''' <param name="vbr">VBReportオブジェクト</param>
    ''' <param name="intDetail">明細数</param>
    ''' <param name="strEnd">ラストの変数名称</param>
    ''' <param name="strDetailStart">明細開始の変数名称</param>
    ''' <param name="strDetailEnd">明細終了の変数名称</param>
    ''' <remarks></remarks>
    Public Shared Sub VBReportSettings2(ByRef vbr As AdvanceSoftware.VBReport7.Xls.XlsReport, _
                                        ByRef intEnd As Integer, _
                                        ByRef intDetail As Integer, _
                                        ByVal filePath As String, _
                                        ByVal strEnd As String, _
                                        ByVal strDetailStart As String, _
                                        ByVal strDetailEnd As String, _
                                        Optional ByVal vbOrient As AdvanceSoftware.VBReport7.PageOrientation = AdvanceSoftware.VBReport7.PageOrientation.Landscape, _
                                        Optional ByVal vbPaper As System.Drawing.Printing.PaperKind = Drawing.Printing.PaperKind.A4, _
                                        Optional ByVal strSheet As String = "Sheet1", _
                                        Optional ByVal strPage As String = "1", _
                                        Optional ByVal strHeaderL As String = "", _
                                        Optional ByVal strHeaderC As String = "", _
                                        Optional ByVal strHeaderR As String = "", _
                                        Optional ByVal strFooterL As String = "", _
                                        Optional ByVal strFooterC As String = "&P/&N", _
                                        Optional ByVal strFooterR As String = "", _
                                        Optional ByVal vbScale As Integer = 100, _
                                            Optional ByVal vbOrder As AdvanceSoftware.VBReport7.PageOrder = CType(0, AdvanceSoftware.VBReport7.PageOrder), _
                                        Optional ByVal strCaption As String = "サンプル帳票")
        ' Runs the same file start, page start and detail sizing as VBReportSettings. It sets no
        ' page size, centring, header, footer or page order, and it leaves ExcelMode as it was, so
        ' the optional layout parameters do not reach the report here.
        With vbr

            .FileName = filePath

            '帳票開始
            .Report.File()

            'ページ設定を開始します
            .Page.Start(strSheet, strPage)

            '明細数のアセンブリ
            Dim intDetailStart As Integer = .GetVarNamePos(strDetailStart).Y
            Dim intDetailEnd As Integer = .GetVarNamePos(strDetailEnd).Y
            ' Same inclusive count as VBReportSettings; markers on the same Y, for example 8 and
            ' 8, give a single detail row.
            intDetail = intDetailEnd - intDetailStart + 1
            ' As in VBReportSettings, intEnd is one past the end marker's Y.
            intEnd = .GetVarNamePos(strEnd).Y + 1

        End With
    End Sub


    ''' <summary>
    ''' VBReport9 用エクセル実行の設定を記述するメソッド
    ''' </summary>
    ''' <param name="vbr">VBReportオブジェクト</param>
    ''' <param name="strCaption">擬似キャプション名称</param>
    ''' <remarks></remarks>
    Public Shared Sub VBReportSettings3(ByRef vbr As AdvanceSoftware.VBReport7.Xls.XlsReport, _
                                        ByVal filePath As String, _
                                        Optional ByVal strCaption As String = "サンプル帳票", _
                                        Optional ByVal intXlsMode As Integer = 0)
        ' Performs the file start and Excel-mode part of VBReportSettings without starting a page
        ' or reading marker positions. The VBReportBeginSettings variants supply the page start
        ' that this method leaves out.
        With vbr

            .FileName = filePath

            '帳票開始
            .Report.File()

            '実行処理
            Select Case intXlsMode
                ' Same mode switch as VBReportSettings: 0 turns ExcelMode off, 1 turns it on, 2
                ' consults the registry, and any other value leaves it unchanged.
                Case 0
                    .ExcelMode = False
                Case 1
                    .ExcelMode = True
                Case 2
                    Dim regkey As Microsoft.Win32.RegistryKey
                    Dim verCLSID As String

                    ' Same registry lookup as VBReportSettings. A missing ".xls" key gives Nothing
                    ' and leads to ExcelMode False.
                    regkey = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(".xls", False)
                    If regkey Is Nothing Then
                        '.xls拡張子が見つからない時
                        .ExcelMode = False
                    Else
                        '.xls拡張子に関連付けられているアプリケーションがExcelかどうか調べる
                        verCLSID = Converter.ConvNullToString(regkey.GetValue(""), "")
                        regkey.Close()
                        ' Any non-empty default value of the ".xls" key enables ExcelMode, and an
                        ' empty or missing one disables it.
                        If verCLSID <> "" Then
                            .ExcelMode = True
                        Else
                            .ExcelMode = False
                        End If
                    End If

            End Select

        End With
    End Sub


    ''' <summary>
    ''' VBReport9 用ページ設定の開始を記述するメソッド
    ''' </summary>
    ''' <param name="vbr">VBReportオブジェクト</param>
    ''' <param name="intDetail">明細数</param>
    ''' <param name="strEnd">ラストの変数名称</param>
    ''' <param name="strDetailStart">明細開始の変数名称</param>
    ''' <param name="strDetailEnd">明細終了の変数名称</param>
    ''' <remarks></remarks>
    Public Shared Sub VBReportBeginSettings(ByRef vbr As AdvanceSoftware.VBReport7.Xls.XlsReport, _
                                            ByRef intEnd As Integer, _
                                            ByRef intDetail As Integer, _
                                            ByVal strEnd As String, _
                                            ByVal strDetailStart As String, _
                                            ByVal strDetailEnd As String, _
                                            Optional ByVal vbOrient As AdvanceSoftware.VBReport7.PageOrientation = CType(-2, AdvanceSoftware.VBReport7.PageOrientation), _
                                            Optional ByVal vbPaper As System.Drawing.Printing.PaperKind = Drawing.Printing.PaperKind.A4, _
                                            Optional ByVal strSheet As String = "Sheet1", _
                                            Optional ByVal strPage As String = "1", _
                                            Optional ByVal strHeaderL As String = "", _
                                            Optional ByVal strHeaderC As String = "", _
                                            Optional ByVal strHeaderR As String = "", _
                                            Optional ByVal strFooterL As String = "", _
                                            Optional ByVal strFooterC As String = "&P/&N", _
                                            Optional ByVal strFooterR As String = "", _
                                            Optional ByVal vbScale As Integer = 100)

        ' Starts a page and sizes the detail area but neither sets FileName nor calls
        ' Report.File(); VBReportSettings3 performs those steps. The orientation default differs
        ' from VBReportSettings' Landscape and is passed to Size unchanged.
        With vbr
            'ページ設定を開始します
            .Page.Start(strSheet, strPage)

            '明細数のアセンブリ
            Dim intDetailStart As Integer = .GetVarNamePos(strDetailStart).Y
            Dim intDetailEnd As Integer = .GetVarNamePos(strDetailEnd).Y
            ' Inclusive count, for example Y 3 to Y 12 gives 10 detail rows. intEnd on the next
            ' line is again one past the end marker.
            intDetail = intDetailEnd - intDetailStart + 1
            intEnd = .GetVarNamePos(strEnd).Y + 1

            'ページ動作設定
            .Page.Attr.Size(vbOrient, vbScale, vbPaper)
            ' Centres the page both ways, as VBReportSettings does; page order is not assigned by
            ' this method.
            .Page.Attr.Center = AdvanceSoftware.VBReport7.PageCenter.Horz + AdvanceSoftware.VBReport7.PageCenter.Vert
            .Page.Attr.Header(strHeaderL, strHeaderC, strHeaderR)
            .Page.Attr.Footer(strFooterL, strFooterC, strFooterR)
        End With
    End Sub


    ''' <summary>
    ''' VBReport9 用ページ設定の開始を記述するメソッド
    ''' </summary>
    ''' <param name="vbr">VBReportオブジェクト</param>
    ''' <param name="intDetail">明細数</param>
    ''' <param name="strEnd">ラストの変数名称</param>
    ''' <param name="strDetailStart">明細開始の変数名称</param>
    ''' <param name="strDetailEnd">明細終了の変数名称</param>
    ''' <remarks></remarks>
    Public Shared Sub VBReportBeginSettingsCustomPaper(ByRef vbr As AdvanceSoftware.VBReport7.Xls.XlsReport, _
                                                       ByRef intEnd As Integer, _
                                                       ByRef intDetail As Integer, _
                                                       ByVal strEnd As String, _
                                                       ByVal strDetailStart As String, _
                                                       ByVal strDetailEnd As String, _
                                                       ByVal vbHeight As Integer, _
                                                       ByVal vbWidth As Integer, _
                                                       Optional ByVal strSheet As String = "Sheet1", _
                                                       Optional ByVal strPage As String = "1", _
                                                       Optional ByVal strHeaderL As String = "", _
                                                       Optional ByVal strHeaderC As String = "", _
                                                       Optional ByVal strHeaderR As String = "", _
                                                       Optional ByVal strFooterL As String = "", _
                                                       Optional ByVal strFooterC As String = "&P/&N", _
                                                       Optional ByVal strFooterR As String = "", _
                                                       Optional ByVal strPaperName As String = "ユーザー定義")

        ' Same page start and detail sizing as VBReportBeginSettings. The paper comes from an
        ' explicit width, height and name through SizeFree instead of a PaperKind, and no
        ' orientation or scale is passed.
        With vbr
            'ページ設定を開始します
            .Page.Start(strSheet, strPage)

            '明細数のアセンブリ
            Dim intDetailStart As Integer = .GetVarNamePos(strDetailStart).Y
            Dim intDetailEnd As Integer = .GetVarNamePos(strDetailEnd).Y
            ' Inclusive count as in the other methods; Y 10 to Y 29 gives 20 rows.
            intDetail = intDetailEnd - intDetailStart + 1
            intEnd = .GetVarNamePos(strEnd).Y + 1

            'ページ動作設定
            .Page.Attr.SizeFree(vbWidth, vbHeight, strPaperName)
            ' The method takes vbHeight before vbWidth, but SizeFree receives vbWidth first, so
            ' positional callers pass the height and then the width.
            .Page.Attr.Center = AdvanceSoftware.VBReport7.PageCenter.Horz + AdvanceSoftware.VBReport7.PageCenter.Vert
            .Page.Attr.Header(strHeaderL, strHeaderC, strHeaderR)
            .Page.Attr.Footer(strFooterL, strFooterC, strFooterR)
        End With
    End Sub


    ''' <summary>
    ''' VBReport9 用ページ設定の開始を記述するメソッド
    ''' </summary>
    ''' <param name="vbr">VBReportオブジェクト</param>
    ''' <param name="intDetail">明細数</param>
    ''' <param name="strEnd">ラストの変数名称</param>
    ''' <param name="strDetailStart">明細開始の変数名称</param>
    ''' <param name="strDetailEnd">明細終了の変数名称</param>
    ''' <remarks></remarks>
    Public Shared Sub VBReportBeginSettings_HORZ(ByRef vbr As AdvanceSoftware.VBReport7.Xls.XlsReport, _
                                                    ByRef intEnd As Integer, _
                                                    ByRef intDetail As Integer, _
                                                    ByVal strEnd As String, _
                                                    ByVal strDetailStart As String, _
                                                    ByVal strDetailEnd As String, _
                                                    Optional ByVal vbOrient As AdvanceSoftware.VBReport7.PageOrientation = CType(-2, AdvanceSoftware.VBReport7.PageOrientation), _
                                                    Optional ByVal vbPaper As System.Drawing.Printing.PaperKind = Drawing.Printing.PaperKind.A4, _
                                                    Optional ByVal strSheet As String = "Sheet1", _
                                                    Optional ByVal strPage As String = "1", _
                                                    Optional ByVal strHeaderL As String = "", _
                                                    Optional ByVal strHeaderC As String = "", _
                                                    Optional ByVal strHeaderR As String = "", _
                                                    Optional ByVal strFooterL As String = "", _
                                                    Optional ByVal strFooterC As String = "&P/&N", _
                                                    Optional ByVal strFooterR As String = "", _
                                                    Optional ByVal vbScale As Integer = 100)

        ' Differs from VBReportBeginSettings only in its centring: the page start, detail sizing,
        ' size, header and footer steps are the same.
        With vbr
            'ページ設定を開始します
            .Page.Start(strSheet, strPage)

            '明細数のアセンブリ
            Dim intDetailStart As Integer = .GetVarNamePos(strDetailStart).Y
            Dim intDetailEnd As Integer = .GetVarNamePos(strDetailEnd).Y
            ' Inclusive count as elsewhere; Y 4 to Y 4 gives 1 row, and intEnd is one past the end
            ' marker.
            intDetail = intDetailEnd - intDetailStart + 1
            intEnd = .GetVarNamePos(strEnd).Y + 1

            'ページ動作設定
            .Page.Attr.Size(vbOrient, vbScale, vbPaper)
            ' Only the Horz flag is assigned, so vertical centring is not requested for pages set
            ' up here.
            .Page.Attr.Center = AdvanceSoftware.VBReport7.PageCenter.Horz
            .Page.Attr.Header(strHeaderL, strHeaderC, strHeaderR)
            .Page.Attr.Footer(strFooterL, strFooterC, strFooterR)
        End With
    End Sub


    ''' <summary>
    ''' VBReport9 用ページ設定の開始を記述するメソッド
    ''' </summary>
    ''' <param name="vbr">VBReportオブジェクト</param>
    ''' <param name="intDetail">明細数</param>
    ''' <param name="strEnd">ラストの変数名称</param>
    ''' <param name="strDetailStart">明細開始の変数名称</param>
    ''' <param name="strDetailEnd">明細終了の変数名称</param>
    ''' <remarks></remarks>
    Public Shared Sub VBReportBeginSettings_NoCenter(ByRef vbr As AdvanceSoftware.VBReport7.Xls.XlsReport, _
                                                    ByRef intEnd As Integer, _
                                                    ByRef intDetail As Integer, _
                                                    ByVal strEnd As String, _
                                                    ByVal strDetailStart As String, _
                                                    ByVal strDetailEnd As String, _
                                                    Optional ByVal vbOrient As AdvanceSoftware.VBReport7.PageOrientation = CType(-2, AdvanceSoftware.VBReport7.PageOrientation), _
                                                    Optional ByVal vbPaper As System.Drawing.Printing.PaperKind = Drawing.Printing.PaperKind.A4, _
                                                    Optional ByVal strSheet As String = "Sheet1", _
                                                    Optional ByVal strPage As String = "1", _
                                                    Optional ByVal strHeaderL As String = "", _
                                                    Optional ByVal strHeaderC As String = "", _
                                                    Optional ByVal strHeaderR As String = "", _
                                                    Optional ByVal strFooterL As String = "", _
                                                    Optional ByVal strFooterC As String = "&P/&N", _
                                                    Optional ByVal strFooterR As String = "", _
                                                    Optional ByVal vbScale As Integer = 100)

        ' The same as VBReportBeginSettings_HORZ except that centring is not touched.
        With vbr
            'ページ設定を開始します
            .Page.Start(strSheet, strPage)

            '明細数のアセンブリ
            Dim intDetailStart As Integer = .GetVarNamePos(strDetailStart).Y
            Dim intDetailEnd As Integer = .GetVarNamePos(strDetailEnd).Y
            ' Same inclusive count; a start Y of 6 and an end Y of 15 give 10 rows.
            intDetail = intDetailEnd - intDetailStart + 1
            intEnd = .GetVarNamePos(strEnd).Y + 1

            'ページ動作設定
            .Page.Attr.Size(vbOrient, vbScale, vbPaper)
            ' Header and footer are applied right after Size, with no Center assignment between
            ' them.
            .Page.Attr.Header(strHeaderL, strHeaderC, strHeaderR)
            .Page.Attr.Footer(strFooterL, strFooterC, strFooterR)
        End With
    End Sub

    ''' <summary>
    ''' Excel9 用セルの設定を記述するメソッド
    ''' </summary>
    ''' <param name="vbCell">設定するセル</param>
    ''' <param name="vbValue">設定する値</param>
    ''' <param name="cellFormat">セルの書式</param>
    ''' <param name="HAlign">配置</param>
    ''' <param name="VAlign"></param>
    ''' <param name="Fit">フォント縮小</param>
    ''' <param name="Joint">セル結合</param>
    ''' <remarks></remarks>
    Public Shared Sub CellSettings(ByRef vbCell As AdvanceSoftware.VBReport7.Xls.Cell, _
                                   ByVal vbValue As Object, _
                                   ByVal Type As ExcelDataType, _
                                   Optional ByVal MaxLength As Integer = 0, _
                                   Optional ByVal cellFormat As String = "", _
                                   Optional ByVal FontName As String = "ＭＳ ゴシック", _
                                   Optional ByVal FontSize As Integer = 10, _
                                   Optional ByVal FontStyle As AdvanceSoftware.VBReport7.FontStyle = AdvanceSoftware.VBReport7.FontStyle.Regular, _
                                   Optional ByVal HAlign As AdvanceSoftware.VBReport7.HorizontalAlignment = CType(21, AdvanceSoftware.VBReport7.HorizontalAlignment), _
                                   Optional ByVal VAlign As AdvanceSoftware.VBReport7.VerticalAlignment = AdvanceSoftware.VBReport7.VerticalAlignment.Center, _
                                   Optional ByVal OverReturn As Boolean = False, _
                                   Optional ByVal Fit As Boolean = False, _
                                   Optional ByVal Joint As Boolean = False)
        ' Writes vbValue according to Type, then applies format and alignment. CellSettings3
        ' differs only in also assigning the font name, size and style.
        With vbCell
            ' A Type outside the four enum members writes no value, but the format and alignment
            ' steps below still run.
            Select Case Type
                Case ExcelDataType.Char, ExcelDataType.Expression
                    ' Text types get a leading apostrophe, so "00123" is written as '00123. A
                    ' Nothing value yields just the apostrophe, because concatenating Nothing adds
                    ' an empty string.
                    .Value = "'" & CType(vbValue, String)
                Case ExcelDataType.Date
                    ' CType to Date throws InvalidCastException for values that cannot be
                    ' converted, such as non-date text.
                    .Value = CType(vbValue, Date)
                Case ExcelDataType.Number
                    ' CDbl converts first, so non-numeric input throws before the Integer check.
                    ' An Integer equal to Integer.MinValue (-2147483648) is replaced by
                    ' Double.MinValue, while any other Integer, such as 42, is written as 42.0.
                    Dim dblNum As Double = CDbl(vbValue)
                    If TypeOf vbValue Is Integer Then
                        If CInt(vbValue).Equals(Integer.MinValue) Then
                            dblNum = Double.MinValue
                        End If
                    End If
                    .Value = dblNum
            End Select
            ' An empty cellFormat leaves the cell's existing format in place instead of clearing
            ' it.
            If cellFormat <> "" Then .Attr.Format = cellFormat
            ' Alignment is always assigned, so the default HAlign overwrites whatever horizontal
            ' and vertical alignment the template cell had.
            .Attr.HorizontalAlignment = HAlign
            .Attr.VerticalAlignment = VAlign
        End With
    End Sub

    ''' <summary>
    ''' Excel9 用セルの設定を記述するメソッド
    ''' </summary>
    ''' <param name="vbCell">設定するセル</param>
    ''' <param name="vbValue">設定する値</param>
    ''' <param name="cellFormat">セルの書式</param>
    ''' <remarks></remarks>
    Public Shared Sub CellSettings2(ByRef vbCell As AdvanceSoftware.VBReport7.Xls.Cell, _
                                    ByVal vbValue As Object, _
                                    ByVal Type As ExcelDataType, _
                                    Optional ByVal cellFormat As String = "", _
                                    Optional ByVal HAlign As String = "")

        ' Uses the same value conversion as CellSettings, but takes alignment as a code string
        ' instead of an enum and sets no vertical alignment.
        With vbCell
            Select Case Type
                Case ExcelDataType.Char, ExcelDataType.Expression
                    .Value = "'" & CType(vbValue, String)
                Case ExcelDataType.Date
                    .Value = CType(vbValue, Date)
                Case ExcelDataType.Number
                    Dim dblNum As Double = CDbl(vbValue)
                    If TypeOf vbValue Is Integer Then
                        If CInt(vbValue).Equals(Integer.MinValue) Then
                            dblNum = Double.MinValue
                        End If
                    End If
                    .Value = dblNum
            End Select

            ' As in CellSettings, an empty cellFormat keeps the template's format.
            If cellFormat <> "" Then .Attr.Format = cellFormat

            ' Codes "1" to "4" map to the enum values 21, 22, 23 and 27, and "1" gives the same
            ' value as CellSettings' default HAlign. Any other string, including the default empty
            ' one, leaves the template's horizontal alignment unchanged.
            Select Case HAlign
                Case "1"
                    .Attr.HorizontalAlignment = CType(21, AdvanceSoftware.VBReport7.HorizontalAlignment)
                Case "2"
                    .Attr.HorizontalAlignment = CType(22, AdvanceSoftware.VBReport7.HorizontalAlignment)
                Case "3"
                    .Attr.HorizontalAlignment = CType(23, AdvanceSoftware.VBReport7.HorizontalAlignment)
                Case "4"
                    .Attr.HorizontalAlignment = CType(27, AdvanceSoftware.VBReport7.HorizontalAlignment)
            End Select

        End With
    End Sub

    ''' <summary>
    ''' Excel9 用セルの設定を記述するメソッド
    ''' </summary>
    ''' <param name="vbCell">設定するセル</param>
    ''' <param name="vbValue">設定する値</param>
    ''' <param name="cellFormat">セルの書式</param>
    ''' <param name="HAlign">配置</param>
    ''' <param name="VAlign"></param>
    ''' <param name="Fit">フォント縮小</param>
    ''' <param name="Joint">セル結合</param>
    ''' <remarks></remarks>
    Public Shared Sub CellSettings3(ByRef vbCell As AdvanceSoftware.VBReport7.Xls.Cell, _
                                   ByVal vbValue As Object, _
                                   ByVal Type As ExcelDataType, _
                                   Optional ByVal MaxLength As Integer = 0, _
                                   Optional ByVal cellFormat As String = "", _
                                   Optional ByVal FontName As String = "ＭＳ ゴシック", _
                                   Optional ByVal FontSize As Integer = 10, _
                                   Optional ByVal FontStyle As AdvanceSoftware.VBReport7.FontStyle = AdvanceSoftware.VBReport7.FontStyle.Regular, _
                                   Optional ByVal HAlign As AdvanceSoftware.VBReport7.HorizontalAlignment = CType(21, AdvanceSoftware.VBReport7.HorizontalAlignment), _
                                   Optional ByVal VAlign As AdvanceSoftware.VBReport7.VerticalAlignment = AdvanceSoftware.VBReport7.VerticalAlignment.Center, _
                                   Optional ByVal OverReturn As Boolean = False, _
                                   Optional ByVal Fit As Boolean = False, _
                                   Optional ByVal Joint As Boolean = False)
        ' Same conversion and format handling as CellSettings. The font name, point size and style
        ' are assigned on every call, so the defaults replace the template cell's font unless the
        ' caller passes other values.
        With vbCell
            Select Case Type
                Case ExcelDataType.Char, ExcelDataType.Expression
                    .Value = "'" & CType(vbValue, String)
                Case ExcelDataType.Date
                    .Value = CType(vbValue, Date)
                Case ExcelDataType.Number
                    Dim dblNum As Double = CDbl(vbValue)
                    If TypeOf vbValue Is Integer Then
                        If CInt(vbValue).Equals(Integer.MinValue) Then
                            dblNum = Double.MinValue
                        End If
                    End If
                    .Value = dblNum
            End Select
            If cellFormat <> "" Then .Attr.Format = cellFormat
            .Attr.FontName = FontName
            ' FontSize is an Integer, so fractional point sizes such as 10.5 cannot be requested
            ' through this method.
            .Attr.FontPoint = FontSize
            .Attr.FontStyle = FontStyle
            .Attr.HorizontalAlignment = HAlign
            .Attr.VerticalAlignment = VAlign
        End With
    End Sub

End Class
End Namespace
