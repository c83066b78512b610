' Builds SQL text for quote covers (見積表紙データ２) and their detail lines, and runs single-statement
' updates on the cover table. CreateListDataSQL2 returns only a SELECT string; whoever runs it
' must bind each @ parameter that the chosen filters reference. Update7 to Update11 each build a
' parameter array with CreateHasSettedParameter and pass it, with the SQL from a matching private
' builder, to ExecuteNonQuery on the caller's transaction, returning ExecuteNonQuery's result.
' Update7 and Update8 work as a pair: Update7 clears 代表見積 on every quote whose number starts with
' a value, and Update8 sets it on one exact number.
Option Strict On

Imports System.Text
Imports System.Data.SqlClient
Imports MelleRa.DBA
Imports SytaVan.Entity

Namespace DBA
Partial Public Class dbaMitsumoriHyoshi2
    Inherits DataAccessBase

    ''' <summary>
    ''' Each filter is added only when its _S argument is non-empty. For the number and date
    ''' filters, _S and _E are the two range ends. For the code and name filters, _S only switches
    ''' the filter on and _E holds a mode keyword. The values themselves come from parameters the
    ''' caller binds. No % signs are added here, so prefix or partial matching with like depends on
    ''' the bound values carrying their own wildcards.
    ''' </summary>
    Private Function CreateListDataSQL2( _
                            ByVal strMitsumoriNo_S As String, _
                            ByVal strMitsumoriNo_E As String, _
                            ByVal strMitsumoriBi_S As String, _
                            ByVal strMitsumoriBi_E As String, _
                            ByVal strTokuiCD_S As String, _
                            ByVal strTokuiCD_E As String, _
                            ByVal strTokuiMei_S As String, _
                            ByVal strTokuiMei_E As String, _
                            ByVal strKojiMei_S As String, _
                            ByVal strKojiMei_E As String, _
                            ByVal strCyubunruiCD_S As String, _
                            ByVal strCyubunruiCD_E As String, _
                            ByVal strCyubunruiMei_S As String, _
                            ByVal strCyubunruiMei_E As String, _
                            ByVal strDaibunruiCD_S As String, _
                            ByVal strDaibunruiCD_E As String, _
                            ByVal strDaibunruiMei_S As String, _
                            ByVal strDaibunruiMei_E As String, _
                            ByVal strHinmeiKikakuCD_S As String, _
                            ByVal strHinmeiKikakuCD_E As String, _
                            ByVal strHinmei_S As String, _
                            ByVal strHinmei_E As String, _
                            ByVal strKikaku_S As String, _
                            ByVal strKikaku_E As String) As String

        Dim sql As New StringBuilder

        With sql
            ' Cover columns come first, then detail columns. Readers that pick columns by position
            ' depend on this order.
            .Append("Select " & vbCrLf)
            .Append("   見積表紙データ２.見積番号, " & vbCrLf)
            .Append("   見積表紙データ２.見積日付, " & vbCrLf)
            .Append("   見積表紙データ２.得意先コード, " & vbCrLf)
            .Append("   見積表紙データ２.得意先名称, " & vbCrLf)
            .Append("   見積表紙データ２.工事名, " & vbCrLf)
            .Append("	見積明細データ.明細区分, " & vbCrLf)
            .Append("	見積明細データ.中分類コード,  " & vbCrLf)
            .Append("	見積明細データ.中分類名称,  " & vbCrLf)
            .Append("	見積明細データ.大分類コード,  " & vbCrLf)
            .Append("	見積明細データ.大分類名称,  " & vbCrLf)
            .Append("	見積明細データ.複合単価区分,  " & vbCrLf)
            .Append("	見積明細データ.品名コード,  " & vbCrLf)
            .Append("	見積明細データ.品目名称,  " & vbCrLf)
            .Append("	見積明細データ.規格コード,  " & vbCrLf)
            .Append("	見積明細データ.規格名称,  " & vbCrLf)
            .Append("	見積明細データ.単位名称,  " & vbCrLf)
            .Append("	見積明細データ.拾出数量,  " & vbCrLf)
            .Append("	見積明細データ.原価数量補給率,  " & vbCrLf)
            .Append("	見積明細データ.原価数量端数調整桁,  " & vbCrLf)
            .Append("	見積明細データ.原価数量端数調整方法,  " & vbCrLf)
            .Append("	見積明細データ.原価数量,  " & vbCrLf)
            .Append("	見積明細データ.見積数量補給率,  " & vbCrLf)
            .Append("	見積明細データ.見積数量端数調整桁,  " & vbCrLf)
            .Append("	見積明細データ.見積数量端数調整方法,  " & vbCrLf)
            .Append("	見積明細データ.見積数量,  " & vbCrLf)
            .Append("	見積明細データ.基準単価,  " & vbCrLf)
            .Append("	見積明細データ.定価,  " & vbCrLf)
            .Append("	見積明細データ.原価掛率,  " & vbCrLf)
            .Append("	見積明細データ.原価端数調整桁,  " & vbCrLf)
            .Append("	見積明細データ.原価端数調整方法,  " & vbCrLf)
            .Append("	見積明細データ.原価単価,  " & vbCrLf)
            .Append("	見積明細データ.原価金額,  " & vbCrLf)
            .Append("	見積明細データ.見積掛率,  " & vbCrLf)
            .Append("	見積明細データ.見積端数調整桁,  " & vbCrLf)
            .Append("	見積明細データ.見積端数調整方法,  " & vbCrLf)
            .Append("	見積明細データ.見積単価,  " & vbCrLf)
            .Append("	見積明細データ.見積金額,  " & vbCrLf)
            .Append("	見積明細データ.労務区分1,  " & vbCrLf)
            .Append("	見積明細データ.労務区分名称1,  " & vbCrLf)
            .Append("	見積明細データ.歩掛1,  " & vbCrLf)
            .Append("	見積明細データ.労務区分2,  " & vbCrLf)
            .Append("	見積明細データ.労務区分名称2,  " & vbCrLf)
            .Append("	見積明細データ.歩掛2,  " & vbCrLf)
            .Append("	見積明細データ.労務区分3,  " & vbCrLf)
            .Append("	見積明細データ.労務区分名称3,  " & vbCrLf)
            .Append("	見積明細データ.歩掛3,  " & vbCrLf)
            .Append("	見積明細データ.備考1,  " & vbCrLf)
            .Append("	見積明細データ.備考2,  " & vbCrLf)
            .Append("	見積明細データ.原価計算式,  " & vbCrLf)
            .Append("	見積明細データ.見積計算式,  " & vbCrLf)
            .Append("	見積明細データ.印刷まとめ区分,  " & vbCrLf)
            .Append("	見積明細データ.資材区分,  " & vbCrLf)
            .Append("	見積明細データ.施工方法区分,  " & vbCrLf)
            .Append("	見積明細データ.施工方法,  " & vbCrLf)
            .Append("	見積明細データ.施工場所,  " & vbCrLf)
            .Append("	見積明細データ.施工率1,  " & vbCrLf)
            .Append("	見積明細データ.施工率2,  " & vbCrLf)
            .Append("	見積明細データ.施工率3,  " & vbCrLf)
            .Append("	見積明細データ.施工率4,  " & vbCrLf)
            .Append("	見積明細データ.施工率5,  " & vbCrLf)
            .Append("	見積明細データ.施工率6,  " & vbCrLf)
            .Append("	見積明細データ.施工率7,  " & vbCrLf)
            .Append("	見積明細データ.施工率8,  " & vbCrLf)
            .Append("	見積明細データ.施工率9,  " & vbCrLf)
            .Append("	見積明細データ.雑材率,  " & vbCrLf)
            .Append("	見積明細データ.その他率,  " & vbCrLf)
            .Append("	見積明細データ.複合単価計算式,  " & vbCrLf)
            .Append("	見積明細データ.複合単価計算式名称,  " & vbCrLf)
            .Append("	見積明細データ.複合原価単価,  " & vbCrLf)
            .Append("	見積明細データ.複合見積単価,  " & vbCrLf)
            .Append("	見積明細データ.主副単価計算式,  " & vbCrLf)
            .Append("	見積明細データ.主副単価計算式名称,  " & vbCrLf)
            .Append("	見積明細データ.主副原価単価,  " & vbCrLf)
            .Append("	見積明細データ.主副見積単価,  " & vbCrLf)
            .Append("	見積明細データ.資材マスタ名称,  " & vbCrLf)
            .Append("	見積明細データ.資材マスタコード,  " & vbCrLf)
            .Append("	見積明細データ.ユニークコード,  " & vbCrLf)
            .Append("	見積明細データ.建設物価単価設定位置,  " & vbCrLf)
            .Append("	見積明細データ.建設物価コード,  " & vbCrLf)
            .Append("	見積明細データ.建設物価単価,  " & vbCrLf)
            .Append("	見積明細データ.建設物価ページ,  " & vbCrLf)
            .Append("	見積明細データ.積算資料単価設定位置,  " & vbCrLf)
            .Append("	見積明細データ.積算資料コード,  " & vbCrLf)
            .Append("	見積明細データ.積算資料単価,  " & vbCrLf)
            .Append("	見積明細データ.積算資料ページ,  " & vbCrLf)
            .Append("	見積明細データ.メーカー１,  " & vbCrLf)
            .Append("	見積明細データ.受発注コード１,  " & vbCrLf)
            .Append("	見積明細データ.実行予算１,  " & vbCrLf)
            .Append("	見積明細データ.発注コード１,  " & vbCrLf)
            .Append("	見積明細データ.メーカー２,  " & vbCrLf)
            .Append("	見積明細データ.受発注コード２,  " & vbCrLf)
            .Append("	見積明細データ.実行予算２,  " & vbCrLf)
            .Append("	見積明細データ.発注コード２,  " & vbCrLf)
            .Append("	見積明細データ.メーカー３,  " & vbCrLf)
            .Append("	見積明細データ.受発注コード３,  " & vbCrLf)
            .Append("	見積明細データ.実行予算３,  " & vbCrLf)
            .Append("	見積明細データ.発注コード３,  " & vbCrLf)
            .Append("	見積明細データ.決定発注先,  " & vbCrLf)
            .Append("	見積明細データ.自動発生単価１,  " & vbCrLf)
            .Append("	見積明細データ.自動発生単価２,  " & vbCrLf)
            .Append("	見積明細データ.CINETコード,  " & vbCrLf)
            .Append("	見積明細データ.計算指定区分,  " & vbCrLf)
            .Append("	見積明細データ.単価変更区分,  " & vbCrLf)
            .Append("	見積明細データ.配管呼び径,  " & vbCrLf)
            .Append("	見積明細データ.配管仕様,  " & vbCrLf)
            .Append("	見積明細データ.配管寸法1,  " & vbCrLf)
            .Append("	見積明細データ.配管寸法2,  " & vbCrLf)
            .Append("	見積明細データ.配管寸法3,  " & vbCrLf)
            .Append("	見積明細データ.一本の長さ,  " & vbCrLf)
            .Append("	見積明細データ.登録日,  " & vbCrLf)
            .Append("	見積明細データ.更新日,  " & vbCrLf)
            .Append("	見積明細データ.登録ユーザ,  " & vbCrLf)
            .Append("	見積明細データ.更新ユーザ,  " & vbCrLf)
            ' This is the last column, so it has no trailing comma. A column appended after it
            ' needs a comma added here, or the statement fails before From.
            .Append("	見積明細データ.削除フラグ  " & vbCrLf)

            .Append("From " & vbCrLf)
            ' With INNER JOIN, a cover with no detail rows never appears. A cover with several
            ' matching detail rows appears once per row, with its cover columns repeated.
            .Append("	見積表紙データ２ INNER JOIN 見積明細データ ON 見積表紙データ２.見積番号 = 見積明細データ.見積番号  " & vbCrLf)

            .Append("Where " & vbCrLf)
            ' These fixed conditions are always present. That lets every optional filter below
            ' start with " AND " safely, even when no filter is chosen.
            .Append("	見積表紙データ２.見積番号 <> '' " & vbCrLf)
            .Append(" AND " & vbCrLf)
            .Append("	見積表紙データ２.削除フラグ = 'FALSE'  " & vbCrLf)
            .Append(" AND " & vbCrLf)
            ' The parentheses are required because AND binds tighter than OR. Without them, rows
            ' with 親子区分 '01' would bypass the other conditions.
            .Append("	(見積明細データ.親子区分 = '00'  " & vbCrLf)
            .Append(" OR " & vbCrLf)
            .Append("	 見積明細データ.親子区分 = '01')  " & vbCrLf)

            .Append(" AND " & vbCrLf)
            ' Only detail rows with 明細区分 '00' or '09' are listed; the parentheses guard the OR in
            ' the same way as above.
            .Append("	(見積明細データ.明細区分 = '00'  " & vbCrLf)
            .Append(" OR " & vbCrLf)
            .Append("	 見積明細データ.明細区分 = '09')  " & vbCrLf)

            '----- 見積番号 -----
            If strMitsumoriNo_S <> "" And strMitsumoriNo_E <> "" Then
                ' Both ends given produce an inclusive range, one end gives a one-sided bound, and
                ' neither adds nothing. The comparison is on strings, so order is character by
                ' character: '100' sorts before '99', and the range '1' to '2' includes '100'.
                .Append(" AND " & vbCrLf)
                .Append("	(見積表紙データ２.見積番号 >= @MitsumoriNo_S AND  " & vbCrLf)
                .Append("	 見積表紙データ２.見積番号 <= @MitsumoriNo_E)  " & vbCrLf)
            ElseIf strMitsumoriNo_S = "" And strMitsumoriNo_E <> "" Then
                .Append(" AND " & vbCrLf)
                .Append("	(見積表紙データ２.見積番号 <= @MitsumoriNo_E)  " & vbCrLf)
            ElseIf strMitsumoriNo_S <> "" And strMitsumoriNo_E = "" Then
                .Append(" AND " & vbCrLf)
                .Append("	(見積表紙データ２.見積番号 >= @MitsumoriNo_S)  " & vbCrLf)
            End If

            '----- 見積日付 -----
            If strMitsumoriBi_S <> "" And strMitsumoriBi_E <> "" Then
                .Append(" AND " & vbCrLf)
                ' CONVERT style 111 renders the date as yyyy/mm/dd, exactly 10 characters, and
                ' drops the time. A quote saved at any hour on a day therefore matches an end
                ' bound of that day. The bound parameters must use the same zero-padded yyyy/mm/dd
                ' text, or the string comparison misorders them.
                .Append("	((SUBSTRING(CONVERT(varchar(10), 見積表紙データ２.見積日付, 111), 1, 10) >= @MitsumoriBi_S) AND  " & vbCrLf)
                .Append("	 (SUBSTRING(CONVERT(varchar(10), 見積表紙データ２.見積日付, 111), 1, 10) <= @MitsumoriBi_E))  " & vbCrLf)
            ElseIf strMitsumoriBi_S = "" And strMitsumoriBi_E <> "" Then
                .Append(" AND " & vbCrLf)
                .Append("	(SUBSTRING(CONVERT(varchar(10), 見積表紙データ２.見積日付, 111), 1, 10) <= @MitsumoriBi_E)  " & vbCrLf)
            ElseIf strMitsumoriBi_S <> "" And strMitsumoriBi_E = "" Then
                .Append(" AND " & vbCrLf)
                .Append("	(SUBSTRING(CONVERT(varchar(10), 見積表紙データ２.見積日付, 111), 1, 10) >= @MitsumoriBi_S)  " & vbCrLf)
            End If

            '----- 得意先コード -----
            If strTokuiCD_S <> "" Then
                ' Only the "先頭が" mode adds a condition. Any other _E value leaves the customer
                ' code unfiltered, even though _S is non-empty. The code filters below follow the
                ' same rule.
                Select Case strTokuiCD_E
                    Case "先頭が"
                        .Append(" AND " & vbCrLf)
                        .Append("	見積表紙データ２.得意先コード like @TokuiCD  " & vbCrLf)
                End Select

            End If

            '----- 中分類コード -----
            If strCyubunruiCD_S <> "" Then
                Select Case strCyubunruiCD_E
                    Case "先頭が"
                        .Append(" AND " & vbCrLf)
                        ' Filters on 見積明細データ columns remove individual detail rows, not whole
                        ' quotes. A quote stays in the result as long as any of its lines still
                        ' match.
                        .Append("	見積明細データ.中分類コード like @CyubunruiCD  " & vbCrLf)
                End Select

            End If

            '----- 大分類コード -----
            If strDaibunruiCD_S <> "" Then
                Select Case strDaibunruiCD_E
                    Case "先頭が"
                        .Append(" AND " & vbCrLf)
                        .Append("	見積明細データ.大分類コード like @DaibunruiCD  " & vbCrLf)
                End Select

            End If

            '----- 品名規格コード -----
            If strHinmeiKikakuCD_S <> "" Then
                Select Case strHinmeiKikakuCD_E
                    Case "先頭が"
                        .Append(" AND " & vbCrLf)
                        ' The code and spec code are joined before matching. For example, 'A12'
                        ' and '034' give 'A12034', which a bound value of 'A120%' matches. Under
                        ' SQL Server's default null handling, a NULL in either part makes the
                        ' joined value NULL, so that row never matches.
                        .Append("	(見積明細データ.品名コード + 見積明細データ.規格コード) like @HinmeiKikakuCD  " & vbCrLf)
                End Select
            End If

            '----- 得意先名称 -----
            If strTokuiMei_S <> "" Then
                ' The four modes are handled as follows. "含む" uses like with the bound value.
                ' "含まない" uses NOT like, adding an Is Null branch because NOT like on NULL is
                ' unknown and would drop rows with no name. "空白検索" uses no parameter and matches a
                ' blank or NULL name. "完全一致" uses plain equality, so wildcards in the value are
                ' not used. An unknown mode adds nothing.
                Select Case strTokuiMei_E
                    Case "含む"
                        .Append(" AND " & vbCrLf)
                        .Append("	見積表紙データ２.得意先名称 like @TokuiMei  " & vbCrLf)
                    Case "含まない"
                        .Append(" AND " & vbCrLf)
                        .Append(" ((見積表紙データ２.得意先名称 NOT like @TokuiMei)  " & vbCrLf)
                        .Append(" OR " & vbCrLf)
                        .Append("  (見積表紙データ２.得意先名称 Is Null))   " & vbCrLf)
                    Case "空白検索"
                        .Append(" AND " & vbCrLf)
                        .Append("	(見積表紙データ２.得意先名称 = ' ' OR 見積表紙データ２.得意先名称 Is Null) " & vbCrLf)
                    Case "完全一致"
                        .Append(" AND " & vbCrLf)
                        .Append("  	 見積表紙データ２.得意先名称 = @TokuiMei  " & vbCrLf)
                End Select
            End If

            '----- 工事名 -----
            If strKojiMei_S <> "" Then
                ' This block applies the same four modes to the construction name on the cover
                ' row. Here a match keeps or drops all detail lines of a quote together.
                Select Case strKojiMei_E
                    Case "含む"
                        .Append(" AND " & vbCrLf)
                        .Append("	見積表紙データ２.工事名 like @KojiMei  " & vbCrLf)
                    Case "含まない"
                        .Append(" AND " & vbCrLf)
                        .Append(" ((見積表紙データ２.工事名 NOT like @KojiMei)  " & vbCrLf)
                        .Append(" OR " & vbCrLf)
                        .Append("  (見積表紙データ２.工事名 Is Null))   " & vbCrLf)
                    Case "空白検索"
                        .Append(" AND " & vbCrLf)
                        .Append("	(見積表紙データ２.工事名 = ' ' OR 見積表紙データ２.工事名 Is Null) " & vbCrLf)
                    Case "完全一致"
                        .Append(" AND " & vbCrLf)
                        .Append("	見積表紙データ２.工事名 = @KojiMei  " & vbCrLf)
                End Select
            End If

            '----- 中分類名称 -----
            If strCyubunruiMei_S <> "" Then
                ' The name filters from here on test detail columns, so each one keeps or drops
                ' single lines within a quote rather than whole quotes.
                Select Case strCyubunruiMei_E
                    Case "含む"
                        .Append(" AND " & vbCrLf)
                        .Append("	見積明細データ.中分類名称 like @CyubunruiMei  " & vbCrLf)
                    Case "含まない"
                        .Append(" AND " & vbCrLf)
                        .Append(" ((見積明細データ.中分類名称 NOT like @CyubunruiMei)  " & vbCrLf)
                        .Append(" OR " & vbCrLf)
                        .Append("  (見積明細データ.中分類名称 Is Null))   " & vbCrLf)
                    Case "空白検索"
                        .Append(" AND " & vbCrLf)
                        .Append("	(見積明細データ.中分類名称 = ' ' OR 見積明細データ.中分類名称 Is Null) " & vbCrLf)
                    Case "完全一致"
                        .Append(" AND " & vbCrLf)
                        .Append("	見積明細データ.中分類名称 = @CyubunruiMei  " & vbCrLf)
                End Select
            End If

            '----- 大分類名称 -----
            If strDaibunruiMei_S <> "" Then
                Select Case strDaibunruiMei_E
                    Case "含む"
                        .Append(" AND " & vbCrLf)
                        .Append("	見積明細データ.大分類名称 like @DaibunruiMei  " & vbCrLf)
                    Case "含まない"
                        .Append(" AND " & vbCrLf)
                        .Append(" ((見積明細データ.大分類名称 NOT like @DaibunruiMei)  " & vbCrLf)
                        .Append(" OR " & vbCrLf)
                        .Append("  (見積明細データ.大分類名称 Is Null))   " & vbCrLf)
                    Case "空白検索"
                        .Append(" AND " & vbCrLf)
                        .Append("	(見積明細データ.大分類名称 = ' ' OR 見積明細データ.大分類名称 Is Null) " & vbCrLf)
                    Case "完全一致"
                        .Append(" AND " & vbCrLf)
                        .Append("	見積明細データ.大分類名称 = @DaibunruiMei  " & vbCrLf)
                End Select
            End If

            '----- 品名 -----
            If strHinmei_S <> "" Then
                ' Matches against the item name column 品目名称; the parameter is named @Hinmei.
                Select Case strHinmei_E
                    Case "含む"
                        .Append(" AND " & vbCrLf)
                        .Append("	見積明細データ.品目名称 like @Hinmei  " & vbCrLf)
                    Case "含まない"
                        .Append(" AND " & vbCrLf)
                        .Append(" ((見積明細データ.品目名称 NOT like @Hinmei)  " & vbCrLf)
                        .Append(" OR " & vbCrLf)
                        .Append("  (見積明細データ.品目名称 Is Null))   " & vbCrLf)
                    Case "空白検索"
                        .Append(" AND " & vbCrLf)
                        .Append("	(見積明細データ.品目名称 = ' ' OR 見積明細データ.品目名称 Is Null) " & vbCrLf)
                    Case "完全一致"
                        .Append(" AND " & vbCrLf)
                        .Append("	見積明細データ.品目名称 = @Hinmei  " & vbCrLf)
                End Select
            End If

            '----- 規格 -----
            If strKikaku_S <> "" Then
                ' Matches against the spec name column 規格名称, bound through @Kikaku.
                Select Case strKikaku_E
                    Case "含む"
                        .Append(" AND " & vbCrLf)
                        .Append("	見積明細データ.規格名称 like @Kikaku  " & vbCrLf)
                    Case "含まない"
                        .Append(" AND " & vbCrLf)
                        .Append(" ((見積明細データ.規格名称 NOT like @Kikaku)  " & vbCrLf)
                        .Append(" OR " & vbCrLf)
                        .Append("  (見積明細データ.規格名称 Is Null))   " & vbCrLf)
                    Case "空白検索"
                        .Append(" AND " & vbCrLf)
                        .Append("	(見積明細データ.規格名称 = ' ' OR 見積明細データ.規格名称 Is Null) " & vbCrLf)
                    Case "完全一致"
                        .Append(" AND " & vbCrLf)
                        .Append("	見積明細データ.規格名称 = @Kikaku  " & vbCrLf)
                End Select
            End If

            ' Rows are sorted by quote number first. Date, 担当者コード and 工事名 only break ties between
            ' rows with the same number. Within a quote, detail lines end up ordered by 中分類コード.
            .Append("Order By       " & vbCrLf)
            .Append("  見積表紙データ２.見積番号," & vbCrLf)
            .Append("  見積表紙データ２.見積日付 DESC," & vbCrLf)
            .Append("  見積表紙データ２.担当者コード," & vbCrLf)
            .Append("  見積表紙データ２.工事名," & vbCrLf)
            .Append("  見積明細データ.中分類コード" & vbCrLf)


        End With

        Return sql.ToString()

    End Function

#Region " Update7 案件番号で始まる見積の代表見積をfalseにする "
    ''' <summary>
    ''' Appends % so the LIKE matches every quote number starting with strAnkenNo. For example,
    ''' 'A001' becomes 'A001%', which matches 'A001' and 'A001-2'. Any % or _ already inside
    ''' strAnkenNo also act as wildcards and widen the match.
    ''' </summary>
    Public Function Update7(ByVal tran As IDbTransaction, _
                       ByVal strAnkenNo As String) As Integer

        Dim params(1) As IDataParameter
        params(0) = CreateHasSettedParameter("@AnkenNo", (strAnkenNo & "%"))

        Return ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL7(), params)

    End Function

    Private Function CreateUpdateSQL7() As String

        Dim sql As New StringBuilder

        With sql

            .Append("UPDATE 見積表紙データ２ " & vbCrLf)
            .Append("SET " & vbCrLf)

            ' Only the flag changes here. 更新日 and 更新ユーザ are left as they were, unlike in Update8.
            .Append("   代表見積        = 'FALSE'           " & vbCrLf)

            .Append(" WHERE " & vbCrLf)
            ' Matches on the 見積番号 column by prefix, not on the 案件番号 column. This means Update11's
            ' changes to 案件番号 do not affect which rows are cleared.
            .Append("	見積番号          LIKE  @AnkenNo              " & vbCrLf)

        End With

        Return sql.ToString()

    End Function
#End Region

#Region " Update8 代表見積をtrueにする "
    ''' <summary>
    ''' Sets 代表見積 on the single exact quote number and stamps the update date and user. Run after
    ''' Update7 in the same transaction with a number that begins with Update7's value, it leaves
    ''' that quote as the only flagged one in the group. For example, Update7('A001') followed by
    ''' Update8('A001-2').
    ''' </summary>
    Public Function Update8(ByVal tran As IDbTransaction, _
                       ByVal strAnkenNo As String, ByVal strMachine As String) As Integer

        Dim params(2) As IDataParameter
        params(0) = CreateHasSettedParameter("@AnkenNo", strAnkenNo)
        params(1) = CreateHasSettedParameter("@strMachine", strMachine)
        ' DateTime.Today carries a midnight time, so 更新日 records the date only.
        params(2) = CreateHasSettedParameter("@dateToday", DateTime.Today)

        Return ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL8(), params)

    End Function

    Private Function CreateUpdateSQL8() As String

        Dim sql As New StringBuilder

        With sql

            .Append("UPDATE 見積表紙データ２ " & vbCrLf)
            .Append("SET " & vbCrLf)

            .Append("   代表見積        = 'True',      " & vbCrLf)
            .Append("   更新日          = @dateToday,  " & vbCrLf)
            .Append("   更新ユーザ      = @strMachine  " & vbCrLf)

            .Append(" WHERE " & vbCrLf)
            ' Uses equality, not LIKE, so only the quote whose number exactly equals strAnkenNo is
            ' flagged.
            .Append("	見積番号        =  @AnkenNo    " & vbCrLf)

        End With

        Return sql.ToString()

    End Function
#End Region

#Region " Update9 見積番号に一致するデータのチェック0項目をfalseにする "
    ''' <summary>
    ''' Only entity.MitsumoriNo is read. チェック0 is always written as False, whatever else the entity
    ''' holds.
    ''' </summary>
    Public Function Update9(ByVal tran As IDbTransaction, _
                       ByVal entity As entityMitsumoriHyoshi2) As Integer

        Dim params(9) As IDataParameter
        params(0) = CreateHasSettedParameter("@MitsumoriNo", entity.MitsumoriNo)
        params(1) = CreateHasSettedParameter("@Check0", False)

        Return ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL9(), params)

    End Function

    Private Function CreateUpdateSQL9() As String

        Dim sql As New StringBuilder

        With sql

            .Append("UPDATE 見積表紙データ２ " & vbCrLf)
            .Append("SET " & vbCrLf)

            .Append(" チェック0    = @Check0  " & vbCrLf)

            .Append(" WHERE " & vbCrLf)
            ' The condition uses equality, so at most the quotes with exactly this number are
            ' touched, and an unmatched number changes no rows.
            .Append("	見積番号   =  @MitsumoriNo  " & vbCrLf)

        End With

        Return sql.ToString()

    End Function
#End Region

#Region " Update10 状況を変更する "
    ''' <summary>
    ''' Writes the status and both update stamps from the entity in one statement. When a date
    ''' equals Nothing, DBNull is bound instead, so the column becomes SQL NULL rather than the
    ''' type's default value.
    ''' </summary>
    Public Function Update10(ByVal tran As IDbTransaction, _
                       ByVal entity As entityMitsumoriHyoshi2) As Integer

        Dim params(9) As IDataParameter
        params(0) = CreateHasSettedParameter("@MitsumoriNo", entity.MitsumoriNo)
        params(1) = CreateHasSettedParameter("@JyokyoCode", entity.JyokyoCode)
        params(2) = CreateHasSettedParameter("@Jyokyo", entity.Jyokyo)

        If entity.KoshinBi = Nothing Then
            params(3) = CreateHasSettedParameter("@KoshinBi", DBNull.Value)
        Else
            params(3) = CreateHasSettedParameter("@KoshinBi", entity.KoshinBi)
        End If

        ' The user name is bound as given, with no Nothing check like the one used for the dates.
        params(4) = CreateHasSettedParameter("@KoshinUser", entity.KoshinUser)

        If entity.BukkenKoshinBi = Nothing Then
            params(5) = CreateHasSettedParameter("@BukkenKoshinBi", DBNull.Value)
        Else
            params(5) = CreateHasSettedParameter("@BukkenKoshinBi", entity.BukkenKoshinBi)
        End If

        params(6) = CreateHasSettedParameter("@BukkenKoshinUser", entity.BukkenKoshinUser)

        Return ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL10(), params)

    End Function

    ''' <summary>
    ''' All six columns are always written. An entity field left unset overwrites the stored value,
    ''' so callers must fill every field, not just the status.
    ''' </summary>
    Private Function CreateUpdateSQL10() As String

        Dim sql As New StringBuilder

        With sql

            .Append("UPDATE 見積表紙データ２ " & vbCrLf)
            .Append("SET " & vbCrLf)

            .Append(" 状況コード    =  @JyokyoCode,  " & vbCrLf)
            .Append(" 状況          =  @Jyokyo,      " & vbCrLf)
            .Append(" 更新日        =  @KoshinBi,    " & vbCrLf)
            .Append(" 更新ユーザ    =  @KoshinUser,  " & vbCrLf)
            .Append(" 物件更新日     =  @BukkenKoshinBi,    " & vbCrLf)
            .Append(" 物件更新ユーザ =  @BukkenKoshinUser   " & vbCrLf)

            .Append(" WHERE " & vbCrLf)
            .Append("	見積番号   =  @MitsumoriNo  " & vbCrLf)

        End With

        Return sql.ToString()

    End Function
#End Region

#Region " Update11 案件番号を更新する "
    ''' <summary>
    ''' Reassigns 案件番号 for the one quote whose number equals entity.MitsumoriNo. No update date or
    ''' user is stamped.
    ''' </summary>
    Public Function Update11(ByVal tran As IDbTransaction, _
                       ByVal entity As entityMitsumoriHyoshi2) As Integer

        Dim params(1) As IDataParameter
        params(0) = CreateHasSettedParameter("@MitsumoriNo", entity.MitsumoriNo)
        params(1) = CreateHasSettedParameter("@AnkenNo", entity.AnkenNo)

        Return ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL11(), params)

    End Function

    Private Function CreateUpdateSQL11() As String

        Dim sql As New StringBuilder

        With sql

            .Append("UPDATE 見積表紙データ２ " & vbCrLf)
            .Append("SET " & vbCrLf)

            .Append(" 案件番号    =  @AnkenNo  " & vbCrLf)

            ' The WHERE uses equality on 見積番号, so only the quote with exactly this number is
            ' renamed.
            .Append("WHERE " & vbCrLf)
            .Append("	見積番号   =  @MitsumoriNo  " & vbCrLf)

        End With

        Return sql.ToString()

    End Function
#End Region
End Class
End Namespace
