' Copies every detail row of one estimate number to another, and builds and runs a filtered list
' query over the detail rows of one estimate and one 工事行位置. CopyData binds its parameters and runs
' the INSERT … SELECT text from CreateCopySQL inside the caller's transaction. SelectListData2
' binds ten parameters and runs the SELECT text from CreateListDataSQL2 on a connection it obtains
' itself. For the name filters, SelectListData2 wraps keywords in % for the 含む/含まない modes, and
' CreateListDataSQL2 chooses which clauses reference those parameters, so both methods must agree
' on the mode strings.
Option Strict Off
Option Explicit On

Imports MelleRa.DBA
Imports System.Text

Namespace DBA
Partial Public Class dbaMitsumoriMeisai
    Inherits DataAccessBase

    ''' <summary>
    ''' 指定の見積番号のデータをコピーする
    ''' </summary>
    Public Function CopyData(ByVal tran As IDbTransaction, ByVal strSMitsumoriNo As String, ByVal strDMitsumoriNo As String, ByVal strMachine As String) As Integer

        ' VB array bounds are inclusive, so params(2) holds three parameters, indexes 0 to 2.
        Dim params(2) As IDataParameter

        ' @SMitsumoriNo selects the source rows in the WHERE clause, and @DMitsumoriNo is written
        ' into the 見積番号 column of each inserted copy.
        params(0) = Helper.CreateHasSettedParameter("@SMitsumoriNo", strSMitsumoriNo)
        params(1) = Helper.CreateHasSettedParameter("@DMitsumoriNo", strDMitsumoriNo)
        params(2) = Helper.CreateHasSettedParameter("@Machine", strMachine)

        ' Running on the caller's transaction lets the copy commit or roll back together with the
        ' caller's other work. The value returned by Helper.ExecuteNonQuery is passed straight
        ' back to the caller.
        Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateCopySQL(), params)
    End Function

    ''' <summary>
    ''' データをコピーするSQL文を作成する
    ''' </summary>
    Private Function CreateCopySQL() As String
        ' The INSERT has no column list, so the SELECT columns must match the target table's
        ' column count and order exactly. A column added, removed or reordered in the table must
        ' be mirrored in this list, or the statement fails or writes values into the wrong
        ' columns.
        Dim sbSQL As New StringBuilder

        With sbSQL
            .Append("INSERT INTO 見積明細データ ")
            .Append(vbCrLf)
            .Append(" SELECT              ")
            .Append(vbCrLf)
            ' The destination number is selected as a constant, so every copied row gets the new
            ' estimate number while all other copied columns keep their source values.
            .Append(vbTab & "@DMitsumoriNo AS 見積番号,    ")
            .Append(vbCrLf)
            .Append(" 工事行位置,  ")
            .Append(vbCrLf)
            .Append(" 行番号,  ")
            .Append(vbCrLf)
            .Append(" 明細区分,  ")
            .Append(vbCrLf)
            .Append(" 親子区分,  ")
            .Append(vbCrLf)
            .Append(" 中分類コード,  ")
            .Append(vbCrLf)
            .Append(" 中分類名称,  ")
            .Append(vbCrLf)
            .Append(" 大分類コード,  ")
            .Append(vbCrLf)
            .Append(" 大分類名称,  ")
            .Append(vbCrLf)
            .Append(" 複合単価区分,  ")
            .Append(vbCrLf)
            .Append(" 品名コード,  ")
            .Append(vbCrLf)
            .Append(" 品目名称,  ")
            .Append(vbCrLf)
            .Append(" 規格コード,  ")
            .Append(vbCrLf)
            .Append(" 規格名称,  ")
            .Append(vbCrLf)
            .Append(" 単位名称,  ")
            .Append(vbCrLf)
            .Append(" 拾出数量,  ")
            .Append(vbCrLf)
            .Append(" 原価数量補給率,  ")
            .Append(vbCrLf)
            .Append(" 原価数量端数調整桁,  ")
            .Append(vbCrLf)
            .Append(" 原価数量端数調整方法,  ")
            .Append(vbCrLf)
            .Append(" 原価数量,  ")
            .Append(vbCrLf)
            .Append(" 見積数量補給率,  ")
            .Append(vbCrLf)
            .Append(" 見積数量端数調整桁,  ")
            .Append(vbCrLf)
            .Append(" 見積数量端数調整方法,  ")
            .Append(vbCrLf)
            .Append(" 見積数量,  ")
            .Append(vbCrLf)
            .Append(" 基準単価,  ")
            .Append(vbCrLf)
            .Append(" 定価,  ")
            .Append(vbCrLf)
            .Append(" 原価掛率,  ")
            .Append(vbCrLf)
            .Append(" 原価端数調整桁,  ")
            .Append(vbCrLf)
            .Append(" 原価端数調整方法,  ")
            .Append(vbCrLf)
            .Append(" 原価単価,  ")
            .Append(vbCrLf)
            .Append(" 原価金額,  ")
            .Append(vbCrLf)
            .Append(" 見積掛率,  ")
            .Append(vbCrLf)
            .Append(" 見積端数調整桁,  ")
            .Append(vbCrLf)
            .Append(" 見積端数調整方法,  ")
            .Append(vbCrLf)
            .Append(" 見積単価,  ")
            .Append(vbCrLf)
            .Append(" 見積金額,  ")
            .Append(vbCrLf)
            .Append(" 労務区分1,  ")
            .Append(vbCrLf)
            .Append(" 労務区分名称1,  ")
            .Append(vbCrLf)
            .Append(" 歩掛1,  ")
            .Append(vbCrLf)
            .Append(" 労務区分2,  ")
            .Append(vbCrLf)
            .Append(" 労務区分名称2,  ")
            .Append(vbCrLf)
            .Append(" 歩掛2,  ")
            .Append(vbCrLf)
            .Append(" 労務区分3,  ")
            .Append(vbCrLf)
            .Append(" 労務区分名称3,  ")
            .Append(vbCrLf)
            .Append(" 歩掛3,  ")
            .Append(vbCrLf)
            .Append(" 備考1,  ")
            .Append(vbCrLf)
            .Append(" 備考2,  ")
            .Append(vbCrLf)
            .Append(" 原価計算式,  ")
            .Append(vbCrLf)
            .Append(" 見積計算式,  ")
            .Append(vbCrLf)
            .Append(" 印刷まとめ区分,  ")
            .Append(vbCrLf)
            .Append(" 資材区分,  ")
            .Append(vbCrLf)
            .Append(" 施工方法区分,  ")
            .Append(vbCrLf)
            .Append(" 施工方法,  ")
            .Append(vbCrLf)
            .Append(" 施工場所,  ")
            .Append(vbCrLf)
            .Append(" 施工率1,  ")
            .Append(vbCrLf)
            .Append(" 施工率2,  ")
            .Append(vbCrLf)
            .Append(" 施工率3,  ")
            .Append(vbCrLf)
            .Append(" 施工率4,  ")
            .Append(vbCrLf)
            .Append(" 施工率5,  ")
            .Append(vbCrLf)
            .Append(" 施工率6,  ")
            .Append(vbCrLf)
            .Append(" 施工率7,  ")
            .Append(vbCrLf)
            .Append(" 施工率8,  ")
            .Append(vbCrLf)
            .Append(" 施工率9,  ")
            .Append(vbCrLf)
            .Append(" 雑材率,  ")
            .Append(vbCrLf)
            .Append(" その他率,  ")
            .Append(vbCrLf)
            .Append(" 複合単価計算式,  ")
            .Append(vbCrLf)
            .Append(" 複合単価計算式名称,  ")
            .Append(vbCrLf)
            .Append(" 複合原価単価,  ")
            .Append(vbCrLf)
            .Append(" 複合見積単価,  ")
            .Append(vbCrLf)
            .Append(" 主副単価計算式,  ")
            .Append(vbCrLf)
            .Append(" 主副単価計算式名称,  ")
            .Append(vbCrLf)
            .Append(" 主副原価単価,  ")
            .Append(vbCrLf)
            .Append(" 主副見積単価,  ")
            .Append(vbCrLf)
            .Append(" 資材マスタ名称,  ")
            .Append(vbCrLf)
            .Append(" 資材マスタコード,  ")
            .Append(vbCrLf)
            .Append(" ユニークコード,  ")
            .Append(vbCrLf)
            .Append(" 建設物価単価設定位置,  ")
            .Append(vbCrLf)
            .Append(" 建設物価コード,  ")
            .Append(vbCrLf)
            .Append(" 建設物価単価,  ")
            .Append(vbCrLf)
            .Append(" 建設物価ページ,  ")
            .Append(vbCrLf)
            .Append(" 積算資料単価設定位置,  ")
            .Append(vbCrLf)
            .Append(" 積算資料コード,  ")
            .Append(vbCrLf)
            .Append(" 積算資料単価,  ")
            .Append(vbCrLf)
            .Append(" 積算資料ページ,  ")
            .Append(vbCrLf)
            .Append(" メーカー１,  ")
            .Append(vbCrLf)
            .Append(" 受発注コード１,  ")
            .Append(vbCrLf)
            .Append(" 実行予算１,  ")
            .Append(vbCrLf)
            .Append(" 発注コード１,  ")
            .Append(vbCrLf)
            .Append(" メーカー２,  ")
            .Append(vbCrLf)
            .Append(" 受発注コード２,  ")
            .Append(vbCrLf)
            .Append(" 実行予算２,  ")
            .Append(vbCrLf)
            .Append(" 発注コード２,  ")
            .Append(vbCrLf)
            .Append(" メーカー３,  ")
            .Append(vbCrLf)
            .Append(" 受発注コード３,  ")
            .Append(vbCrLf)
            .Append(" 実行予算３,  ")
            .Append(vbCrLf)
            .Append(" 発注コード３,  ")
            .Append(vbCrLf)
            .Append(" 決定発注先,  ")
            .Append(vbCrLf)
            .Append(" 自動発生単価１,  ")
            .Append(vbCrLf)
            .Append(" 自動発生単価２,  ")
            .Append(vbCrLf)
            .Append(" CINETコード,  ")
            .Append(vbCrLf)
            .Append(" 計算指定区分,  ")
            .Append(vbCrLf)
            .Append(" 単価変更区分,  ")
            .Append(vbCrLf)
            .Append(" 配管呼び径,  ")
            .Append(vbCrLf)
            .Append(" 配管仕様,  ")
            .Append(vbCrLf)
            .Append(" 配管寸法1,  ")
            .Append(vbCrLf)
            .Append(" 配管寸法2,  ")
            .Append(vbCrLf)
            .Append(" 配管寸法3,  ")
            .Append(vbCrLf)
            .Append(" 一本の長さ,  ")
            .Append(vbCrLf)
            ' The registration and update timestamps are reset to the server's current time at
            ' copy. The 登録ユーザ and 更新ユーザ columns are copied unchanged from the source rows.
            .Append(" GETDATE() 登録日,  ")
            .Append(vbCrLf)
            .Append(" GETDATE() 更新日,  ")
            .Append(vbCrLf)
            .Append(" 登録ユーザ,  ")
            .Append(vbCrLf)
            .Append(" 更新ユーザ,  ")
            .Append(vbCrLf)
            .Append(" 削除フラグ  ")
            .Append(vbCrLf)

            ' The alias 見積表紙データ only renames the same detail table for this query, so the source
            ' and the target are the same table.
            .Append("  FROM   見積明細データ AS 見積表紙データ ")
            .Append(vbCrLf)
            ' Every row of the source estimate is copied. If the source number has no rows,
            ' nothing is inserted and no error is raised.
            .Append(" WHERE   見積番号 = @SMitsumoriNo ")
            .Append(vbCrLf)

        End With

        ' The SQL text is constant; all values reach it only through the bound parameters.
        Return sbSQL.ToString()

    End Function
    ''' <summary>
    ''' 一覧表データ取得用のデータテーブルを取得
    ''' (大分類・中分類・品名・規格)
    ''' </summary>
    Public Function SelectListData2( _
                            ByVal strMitsumoriNo As String, ByVal strMeisaiCD As String, _
                            ByVal strDaibunruiCD1 As String, ByVal strDaibunruiCD2 As String, _
                            ByVal strDaibunruiMei1 As String, ByVal strDaibunruiMei2 As String, _
                            ByVal strCyubunruiCD1 As String, ByVal strCyubunruiCD2 As String, _
                            ByVal strCyubunruiMei1 As String, ByVal strCyubunruiMei2 As String, _
                            ByVal strHinmei1 As String, ByVal strHinmei2 As String, _
                            ByVal strKikaku1 As String, ByVal strKikaku2 As String, _
                            ByVal strOyk As String) As DataTable

        '----ver.42 2005/07/15 一覧表の抽出条件項目を増やす　START----
        '----ver.42 2005/07/14 一覧表の抽出条件項目を増やす　START----
        Dim dsList As DataSet
        ' Ten parameters, indexes 0 to 9, are always bound. The generated SQL may reference only
        ' some of them, depending on which filters are active.
        Dim params(9) As IDataParameter

        ' @MitsumoriNo and @MeisaiCD feed the two conditions that the generated SQL always
        ' contains.
        params(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", strMitsumoriNo)
        params(1) = Helper.CreateHasSettedParameter("@MeisaiCD", strMeisaiCD)
        params(2) = Helper.CreateHasSettedParameter("@DaibunruiCD1", strDaibunruiCD1)
        params(3) = Helper.CreateHasSettedParameter("@DaibunruiCD2", strDaibunruiCD2)

        '大分類名指定 含む or 含まない
        Select Case strDaibunruiMei2
            ' In the 含む and 含まない modes the keyword is wrapped for LIKE, so "配管" becomes "%配管%" and
            ' matches anywhere in the name. Any % or _ already inside the keyword keeps its LIKE
            ' wildcard meaning.
            Case "含む", "含まない"
                params(4) = Helper.CreateHasSettedParameter("@DaibunruiMei1", "%" & strDaibunruiMei1 & "%")
            Case Else
                ' 完全一致 needs the raw value for its equality test. In 空白 mode the SQL does not
                ' reference this parameter, even though it is still bound.
                params(4) = Helper.CreateHasSettedParameter("@DaibunruiMei1", strDaibunruiMei1)
        End Select

        ' The code bounds are bound as given. CreateListDataSQL2 decides from their emptiness
        ' whether each one appears in the WHERE clause.
        params(5) = Helper.CreateHasSettedParameter("@CyubunruiCD1", strCyubunruiCD1)
        params(6) = Helper.CreateHasSettedParameter("@CyubunruiCD2", strCyubunruiCD2)

        '中分類名指定 含む or 含まない
        Select Case strCyubunruiMei2
            Case "含む", "含まない"
                ' Uses the same wrapping rule as the 大分類 name, keyed on the 中分類 mode string.
                params(7) = Helper.CreateHasSettedParameter("@CyubunruiMei1", "%" & strCyubunruiMei1 & "%")
            Case Else
                params(7) = Helper.CreateHasSettedParameter("@CyubunruiMei1", strCyubunruiMei1)
        End Select

        '品名指定 含む or 含まない
        Select Case strHinmei2
            Case "含む", "含まない"
                ' Uses the same wrapping rule for the 品名 keyword.
                params(8) = Helper.CreateHasSettedParameter("@Hinmei1", "%" & strHinmei1 & "%")
            Case Else
                params(8) = Helper.CreateHasSettedParameter("@Hinmei1", strHinmei1)
        End Select

        '規格指定 含む or 含まない
        Select Case strKikaku2
            Case "含む", "含まない"
                ' Uses the same wrapping rule for the 規格 keyword.
                params(9) = Helper.CreateHasSettedParameter("@Kikaku1", "%" & strKikaku1 & "%")
            Case Else
                params(9) = Helper.CreateHasSettedParameter("@Kikaku1", strKikaku1)
        End Select

        ' CreateListDataSQL2 receives the raw, unwrapped strings. It only uses their emptiness and
        ' the mode values to choose clauses, while the wrapped values travel separately in params.
        dsList = Helper.ExecuteDataset(Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer), CommandType.Text, CreateListDataSQL2(strDaibunruiCD1, strDaibunruiCD2, strDaibunruiMei1, strDaibunruiMei2, strCyubunruiCD1, strCyubunruiCD2, strCyubunruiMei1, strCyubunruiMei2, strHinmei1, strHinmei2, strKikaku1, strKikaku2, strOyk), params)

        ' A missing dataset and an empty result both end as Nothing, never an empty table, so
        ' callers must test for Nothing before reading rows.
        If IsNothing(dsList) = False Then
            If IsNothing(dsList.Tables(0)) = False Then
                If dsList.Tables(0).Rows.Count = 0 Then
                    Return Nothing
                Else
                    ' Only the first table of the dataset is returned, because the query produces
                    ' a single result set.
                    Return dsList.Tables(0)
                End If
            End If
        End If

        Return Nothing

    End Function

    ''' <summary>
    ''' 検索用SQL文を返す
    ''' </summary>
    ''' <param name="strDaibunruiCD1">抽出条件：大分類開始コード</param>
    ''' <param name="strDaibunruiCD2">抽出条件：大分類終了コード</param>
    ''' <param name="strDaibunruiMei1">抽出条件：抽出キーワード（大分類名）</param>
    ''' <param name="strDaibunruiMei2">抽出条件：含む or 含まない</param>
    ''' <param name="strCyubunruiCD1">抽出条件：中分類開始コード</param>
    ''' <param name="strCyubunruiCD2">抽出条件：中分類終了コード</param>
    ''' <param name="strCyubunruiMei1">抽出条件：抽出キーワード（中分類名）</param>
    ''' <param name="strCyubunruiMei2">抽出条件：含む or 含まない</param>
    ''' <param name="strHinmei1">抽出条件：品名指定</param>
    ''' <param name="strHinmei2">抽出条件：含む or 含まない</param>
    ''' <param name="strKikaku1">抽出条件：規格指定</param>
    ''' <param name="strKikaku2">抽出条件：含む or 含まない</param>
    ''' <param name="strOyk">抽出条件：親or子</param>
    Private Function CreateListDataSQL2( _
                            ByVal strDaibunruiCD1 As String, ByVal strDaibunruiCD2 As String, _
                            ByVal strDaibunruiMei1 As String, ByVal strDaibunruiMei2 As String, _
                            ByVal strCyubunruiCD1 As String, ByVal strCyubunruiCD2 As String, _
                            ByVal strCyubunruiMei1 As String, ByVal strCyubunruiMei2 As String, _
                            ByVal strHinmei1 As String, ByVal strHinmei2 As String, _
                            ByVal strKikaku1 As String, ByVal strKikaku2 As String, _
                            ByVal strOyk As String) As String

        '----ver.42 2005/07/14 一覧表の抽出条件項目を増やす　START----
        'SQL作成
        Dim sbSql As New System.Text.StringBuilder

        ' Every query filters on the estimate number and 工事行位置. Each optional filter below is
        ' appended as its own AND clause, and the final ORDER BY is appended last.
        With sbSql
            .Append("SELECT ")
            .Append(vbCrLf)
            .Append(vbTab & "*               ")
            .Append(vbCrLf)
            .Append("FROM ")
            .Append(vbCrLf)
            .Append(vbTab & "見積明細データ ")
            .Append(vbCrLf)
            .Append("WHERE ")
            .Append(vbCrLf)
            .Append(vbTab & "見積番号 = @MitsumoriNo ")
            .Append(vbCrLf)
            .Append("AND ")
            .Append(vbCrLf)
            .Append(vbTab & "工事行位置 = @MeisaiCD ")
            .Append(vbCrLf)

            '大分類開始or終了の指定があれば
            If strDaibunruiCD1 <> "" Or strDaibunruiCD2 <> "" Then
                ' The AND is written once, before the range, because the outer test already
                ' guarantees at least one bound is present. In VB string comparison Nothing equals
                ' "", so a Nothing code counts as absent.
                .Append(" AND ")
                .Append(vbCrLf)

                ' Select Case True runs the first case whose condition is true. The three cases
                ' cover every combination the outer If admits. For example, CD1 "100" with CD2 ""
                ' yields only 大分類コード >= @DaibunruiCD1, while two non-empty bounds give an
                ' inclusive range.
                Select Case True
                    Case strDaibunruiCD1 <> "" And strDaibunruiCD2 = ""
                        .Append("   (大分類コード >= @DaibunruiCD1) ")
                        .Append(vbCrLf)
                    Case strDaibunruiCD1 = "" And strDaibunruiCD2 <> ""
                        .Append("   (大分類コード <= @DaibunruiCD2) ")
                        .Append(vbCrLf)
                    Case strDaibunruiCD1 <> "" And strDaibunruiCD2 <> ""
                        .Append("   (大分類コード >= @DaibunruiCD1) ")
                        .Append(vbCrLf)
                        .Append("AND ")
                        .Append(vbCrLf)
                        .Append("   (大分類コード <= @DaibunruiCD2) ")
                        .Append(vbCrLf)
                End Select
            End If

            '中分類開始or終了の指定があれば
            If strCyubunruiCD1 <> "" Or strCyubunruiCD2 <> "" Then
                ' Uses the same open- or closed-range logic as the 大分類 codes, applied to 中分類コード.
                .Append(" AND ")
                .Append(vbCrLf)

                Select Case True
                    Case strCyubunruiCD1 <> "" And strCyubunruiCD2 = ""
                        .Append("   (中分類コード >= @CyubunruiCD1) ")
                        .Append(vbCrLf)
                    Case strCyubunruiCD1 = "" And strCyubunruiCD2 <> ""
                        .Append("   (中分類コード <= @CyubunruiCD2) ")
                        .Append(vbCrLf)
                    Case strCyubunruiCD1 <> "" And strCyubunruiCD2 <> ""
                        .Append("   (中分類コード >= @CyubunruiCD1) ")
                        .Append(vbCrLf)
                        .Append("AND ")
                        .Append(vbCrLf)
                        .Append("   (中分類コード <= @CyubunruiCD2) ")
                        .Append(vbCrLf)
                End Select
            End If

            '大分類名指定あり
            If strDaibunruiMei1 <> "" Or strDaibunruiMei2 = "空白" Then
                ' A clause is added when a keyword is given, or when the mode is 空白, which needs
                ' no keyword. Any other mode string adds nothing, even when a keyword is present.
                Select Case strDaibunruiMei2
                    Case "含む" '----ver.42 2005/07/14 一覧表の抽出条件項目を増やす---------
                        .Append(" AND ")
                        .Append(vbCrLf)
                        ' @DaibunruiMei1 already carries the surrounding % from SelectListData2,
                        ' so this is a substring match.
                        .Append(vbTab & "大分類名称 LIKE @DaibunruiMei1  ")
                        .Append(vbCrLf)
                    Case "含まない" '----ver.42 2005/07/14 一覧表の抽出条件項目を増やす------
                        .Append(" AND ")
                        .Append(vbCrLf)
                        ' NOT LIKE on a NULL name yields unknown and would drop the row. The extra
                        ' Is Null test keeps unnamed rows in the "does not contain" result.
                        .Append(" ((大分類名称 NOT LIKE @DaibunruiMei1)  ")
                        .Append(vbCrLf)
                        .Append(" OR ")
                        .Append(vbCrLf)
                        .Append("  (大分類名称 Is Null))   ")
                        .Append(vbCrLf)
                    Case "空白" '----ver.42 2005/07/14 一覧表の抽出条件項目を増やす---------
                        .Append(" AND ")
                        .Append(vbCrLf)
                        ' SQL Server ignores trailing blanks when comparing with =, so empty
                        ' strings and all-space names also match ' '. NULL names are included
                        ' explicitly.
                        .Append(vbTab & "(大分類名称 = ' ' OR 大分類名称 Is Null) ")
                        .Append(vbCrLf)
                    Case "完全一致" '----ver.42 2005/07/14 一覧表の抽出条件項目を増やす----
                        .Append(" AND ")
                        .Append(vbCrLf)
                        ' Exact match compares against the unwrapped keyword bound in
                        ' SelectListData2's Case Else branch.
                        .Append(vbTab & "大分類名称 = @DaibunruiMei1  ")
                        .Append(vbCrLf)
                End Select
            End If

            '中分類名指定あり
            If strCyubunruiMei1 <> "" Or strCyubunruiMei2 = "空白" Then
                ' Applies the same four modes to 中分類名称. A mode change here must stay in step with
                ' the wrapping switch in SelectListData2.
                Select Case strCyubunruiMei2
                    Case "含む" '----ver.42 2005/07/14 一覧表の抽出条件項目を増やす---------
                        .Append(" AND ")
                        .Append(vbCrLf)
                        .Append(vbTab & "中分類名称 LIKE @CyubunruiMei1  ")
                        .Append(vbCrLf)
                    Case "含まない" '----ver.42 2005/07/14 一覧表の抽出条件項目を増やす------
                        .Append(" AND ")
                        .Append(vbCrLf)
                        ' Keeps NULL names in the result, for the same reason as the 大分類 NOT LIKE
                        ' clause.
                        .Append(" ((中分類名称 NOT LIKE @CyubunruiMei1)  ")
                        .Append(vbCrLf)
                        .Append(" OR ")
                        .Append(vbCrLf)
                        .Append("  (中分類名称 Is Null))   ")
                        .Append(vbCrLf)
                    Case "空白" '----ver.42 2005/07/14 一覧表の抽出条件項目を増やす---------
                        .Append(" AND ")
                        .Append(vbCrLf)
                        .Append(vbTab & "(中分類名称 = ' ' OR 中分類名称 Is Null) ")
                        .Append(vbCrLf)
                    Case "完全一致" '----ver.42 2005/07/14 一覧表の抽出条件項目を増やす----
                        .Append(" AND ")
                        .Append(vbCrLf)
                        .Append(vbTab & "中分類名称 = @CyubunruiMei1  ")
                        .Append(vbCrLf)
                End Select
            End If

            '品名指定
            If strHinmei1 <> "" Or strHinmei2 = "空白" Then
                ' Applies the same four modes to 品目名称, using the 品名 keyword and mode.
                Select Case strHinmei2
                    Case "含む" '----ver.42 2005/07/14 一覧表の抽出条件項目を増やす---------
                        .Append(" AND ")
                        .Append(vbCrLf)
                        .Append(vbTab & "品目名称 LIKE @HinMei1  ")
                        .Append(vbCrLf)
                    Case "含まない" '----ver.42 2005/07/14 一覧表の抽出条件項目を増やす------
                        .Append(" AND ")
                        .Append(vbCrLf)
                        ' Keeps NULL item names in the "does not contain" result, as NOT LIKE
                        ' alone would drop them.
                        .Append(" ((品目名称 NOT LIKE @HinMei1)  ")
                        .Append(vbCrLf)
                        .Append(" OR ")
                        .Append(vbCrLf)
                        .Append("  (品目名称 Is Null))   ")
                        .Append(vbCrLf)
                    Case "空白" '----ver.42 2005/07/14 一覧表の抽出条件項目を増やす---------
                        .Append(" AND ")
                        .Append(vbCrLf)
                        ' Matches blank or NULL item names. SQL Server's trailing-blank rule makes
                        ' '' equal to ' ' here.
                        .Append(vbTab & "(品目名称 = ' ' OR 品目名称 Is Null) ")
                        .Append(vbCrLf)
                    Case "完全一致" '----ver.42 2005/07/14 一覧表の抽出条件項目を増やす----
                        .Append(" AND ")
                        .Append(vbCrLf)
                        .Append(vbTab & "品目名称 = @HinMei1  ")
                        .Append(vbCrLf)
                End Select
            End If

            '規格指定
            If strKikaku1 <> "" Or strKikaku2 = "空白" Then
                ' Applies the same four modes to 規格名称, using the 規格 keyword and mode.
                Select Case strKikaku2
                    Case "含む" '----ver.42 2005/07/14 一覧表の抽出条件項目を増やす---------
                        .Append(" AND ")
                        .Append(vbCrLf)
                        .Append(vbTab & "規格名称 LIKE @Kikaku1  ")
                        .Append(vbCrLf)
                    Case "含まない" '----ver.42 2005/07/14 一覧表の抽出条件項目を増やす------
                        .Append(" AND ")
                        .Append(vbCrLf)
                        ' Keeps NULL 規格名称 rows when excluding a keyword.
                        .Append(" ((規格名称 NOT LIKE @Kikaku1)  ")
                        .Append(vbCrLf)
                        .Append(" OR ")
                        .Append(vbCrLf)
                        .Append("  (規格名称 Is Null))   ")
                        .Append(vbCrLf)
                    Case "空白" '----ver.42 2005/07/14 一覧表の抽出条件項目を増やす---
                        .Append(" AND ")
                        .Append(vbCrLf)
                        .Append(vbTab & "(規格名称 = ' ' OR 規格名称 Is Null) ")
                        .Append(vbCrLf)
                    Case "完全一致" '----ver.42 2005/07/14 一覧表の抽出条件項目を増やす----
                        .Append(" AND ")
                        .Append(vbCrLf)
                        .Append(vbTab & "規格名称 = @Kikaku1  ")
                        .Append(vbCrLf)
                End Select
            End If

            '親子区分
            If strOyk <> "" Then
                ' 親 keeps rows whose 親子区分 is one of the two listed values, and 子 keeps the rest.
                ' NOT IN also drops rows whose 親子区分 is NULL, because the comparison yields
                ' unknown. Any other non-empty value adds no condition.
                Select Case strOyk
                    Case "親"

                        .Append(" AND ")
                        .Append(vbCrLf)
                        .Append(vbTab & "親子区分 IN ('10','10P') ")
                        .Append(vbCrLf)

                    Case "子"

                        .Append(" AND ")
                        .Append(vbCrLf)
                        .Append(vbTab & "親子区分 NOT IN ('10','10P')  ")
                        .Append(vbCrLf)

                End Select
            End If

            ' The ORDER BY must come after every optional AND clause, which is why it is appended
            ' last.
            .Append("Order By ")
            .Append(vbCrLf)
            .Append(vbTab & "行番号  ")
            .Append(vbCrLf)

        End With

        ' The returned text contains only parameter placeholders and fixed literals. The caller's
        ' filter strings affect only which clauses appear.
        Return sbSql.ToString()

        '----ver.42 2005/07/14 一覧表の抽出条件項目を増やす　END----

    End Function

End Class
End Namespace
