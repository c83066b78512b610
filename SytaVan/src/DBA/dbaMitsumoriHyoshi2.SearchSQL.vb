Imports System.Text
Imports MelleRa

Namespace DBA
    Partial Public Class dbaMitsumoriHyoshi2

#Region "検索SQL (SelectListData1, 1B, 1C)"
        ''' <summary>
        ''' The conditions of the estimate searches, one item a condition in the order of the
        ''' search's arguments. Each item is a kind and a column: R a range of text (_F, _T), N a
        ''' range of numbers, D a range of dates compared as yyyy/mm/dd, T a text and its match mode
        ''' (含む, 含まない, 空白検索 or 完全一致, as in CreateListDataSQL2), B a flag and I a number the
        ''' column must equal when given, X the delete flag the estimate must have (as in every other
        ''' list of the program, deleted and live estimates are never listed together), M
        ''' a text that the 品目名称 and 規格名称 of one of the estimate's lines must contain, L the
        ''' login staff code and the order-approval flag of SelectListData1C. A column of 案件情報 is
        ''' matched on the estimate's 案件番号. A bound or value left empty adds nothing.
        ''' </summary>
        Friend Const Search1 As String = SearchHead & SearchToki & SearchShiyo & SearchTail1 & SearchTail2
        Friend Const Search1B As String = SearchHead & SearchSyodan & SearchToki & SearchTail1 & SearchAnken & SearchTail2
        Friend Const Search1C As String = Search1B & "|L"

        Private Const SearchHead As String =
            "R 見積番号|R 見積管理番号|D 見積日付|R 担当者コード|T 担当者名|T 見積種類|D 更新日付|R 得意先コード|" &
            "T 得意先名称|T 得意先名称2|T 得意先担当者|T 工事名|T 工事名２|T 施工場所|T 工期|D 工期開始|" &
            "D 工期終了|T 支払条件|T 有効期限|T 備考１|T 備考２|T 備考３|T 備考４|T 備考５|" &
            "T 備考検索ワーク|N 見積金額|N 原価金額|N 粗利金額|N 粗利率|N 税率|N 消費税|N NET金額|" &
            "N NET粗利金額|N NET粗利率|T 現在使用端末番号|R 部門コード|T 部門名称|R 工事区分１|T 工事区分１名称|R 工事区分２|" &
            "T 工事区分２名称|N 契約金額|D 契約日|T 構造|T 用途|N 地上階数|N 地下階数|N 高さ|" &
            "N 棟屋|N 棟数|N 戸数|N 敷地面積|N 建設面積|N 延床面積|N 建蔽率|N 坪原価|" &
            "N 坪提出|D 入札日|N 入札金額|D 落札日|N 落札金額|T 落札会社|"
        Private Const SearchSyodan As String =
            "D 案件情報.商談日付01|T 案件情報.商談区分01|T 案件情報.商談内容01|D 案件情報.商談日付02|T 案件情報.商談区分02|T 案件情報.商談内容02|D 案件情報.商談日付03|T 案件情報.商談区分03|" &
            "T 案件情報.商談内容03|D 案件情報.商談日付04|T 案件情報.商談区分04|T 案件情報.商談内容04|D 案件情報.商談日付05|T 案件情報.商談区分05|T 案件情報.商談内容05|"
        Private Const SearchToki As String =
            "T 特記事項101|T 特記事項102|T 特記事項103|T 特記事項104|T 特記事項105|T 特記事項106|T 特記事項107|T 特記事項108|" &
            "T 特記事項109|T 特記事項110|T 特記事項201|T 特記事項202|T 特記事項203|T 特記事項204|T 特記事項205|T 特記事項206|" &
            "T 特記事項207|T 特記事項208|T 特記事項209|T 特記事項210|T メモ01|T メモ02|T メモ03|T メモ04|" &
            "T メモ05|T メモ06|T メモ07|T メモ08|T メモ09|T メモ10|"
        Private Const SearchShiyo As String =
            "T 見積仕様01|T 見積仕様02|T 見積仕様03|T 見積仕様04|T 見積仕様05|T 見積仕様06|T 見積仕様07|T 見積仕様08|" &
            "T 見積仕様09|T 見積仕様10|"
        Private Const SearchTail1 As String =
            "B チェック0|B チェック1|B チェック2|B チェック3|I 工事データ有無|R 工事番号|D 工事台帳登録日|R 状況コード|" &
            "T 状況|B 代表見積|R 見積承認申請担当者コード|D 見積承認申請日付|R 見積承認設定コード|R 見積承認状態コード|R 受注承認申請担当者コード|D 受注承認申請日付|" &
            "R 受注承認設定コード|R 受注承認状態コード|T 送信端末番号|D 送信日|R 送信時間|R 建物番号|T 建物名称|"
        Private Const SearchAnken As String =
            "R 案件番号|"
        Private Const SearchTail2 As String =
            "D 登録日|D 更新日|T 登録ユーザ|T 更新ユーザ|X 削除フラグ|D 物件登録日|D 物件更新日|T 物件登録ユーザ|" &
            "T 物件更新ユーザ|N 見積金額税込|M 品目名称 + 規格名称"
        ' The columns every search returns, in the order brReMitsumoriHyoshi2.SelectListData1 retypes them
        ' by position (見積金額税込 last, as SelectListData5 lists it); 案件番号, which it leaves out, after them.
        Private Const SearchColumns As String =
            "H.見積番号, H.見積管理番号, H.見積日付, H.担当者コード, H.担当者名, H.見積種類, H.更新日付, H.得意先コード, H.得意先名称, " &
            "H.得意先名称2, H.得意先担当者, H.工事名, H.工事名２, H.施工場所, H.工期, H.工期開始, H.工期終了, H.支払条件, H.有効期限, " &
            "H.備考１, H.備考２, H.備考３, H.備考４, H.備考５, H.備考検索ワーク, H.見積金額, H.原価金額, H.粗利金額, H.粗利率, H.税率, " &
            "H.消費税, H.NET金額, H.NET粗利金額, H.NET粗利率, H.現在使用端末番号, H.部門コード, H.部門名称, H.工事区分１, H.工事区分１名称, " &
            "H.工事区分２, H.工事区分２名称, H.契約金額, H.契約日, H.構造, H.用途, H.地上階数, H.地下階数, H.高さ, H.棟屋, H.棟数, " &
            "H.戸数, H.敷地面積, H.建設面積, H.延床面積, H.建蔽率, H.坪原価, H.坪提出, H.入札日, H.入札金額, H.落札日, H.落札金額, " &
            "H.落札会社, H.特記事項101, H.特記事項102, H.特記事項103, H.特記事項104, H.特記事項105, H.特記事項106, H.特記事項107, " &
            "H.特記事項108, H.特記事項109, H.特記事項110, H.特記事項201, H.特記事項202, H.特記事項203, H.特記事項204, " &
            "H.特記事項205, H.特記事項206, H.特記事項207, H.特記事項208, H.特記事項209, H.特記事項210, H.メモ01, H.メモ02, " &
            "H.メモ03, H.メモ04, H.メモ05, H.メモ06, H.メモ07, H.メモ08, H.メモ09, H.メモ10, H.見積仕様01, H.見積仕様02, " &
            "H.見積仕様03, H.見積仕様04, H.見積仕様05, H.見積仕様06, H.見積仕様07, H.見積仕様08, H.見積仕様09, H.見積仕様10, " &
            "H.チェック0, H.チェック1, H.チェック2, H.チェック3, H.工事データ有無, H.工事番号, H.工事台帳登録日, H.状況コード, H.状況, " &
            "H.代表見積, H.見積承認申請担当者コード, H.見積承認申請日付, H.見積承認設定コード, H.見積承認状態コード, H.受注承認申請担当者コード, " &
            "H.受注承認申請日付, H.受注承認設定コード, H.受注承認状態コード, H.送信端末番号, H.送信日, H.送信時間, H.建物番号, H.建物名称, H.登録日, " &
            "H.更新日, H.登録ユーザ, H.更新ユーザ, H.削除フラグ, H.物件登録日, H.物件更新日, H.物件登録ユーザ, H.物件更新ユーザ, H.見積金額税込, " &
            "H.案件番号"

        ''' <summary>SelectListData1の検索SQL作成</summary>
        Private Function CreateListDataSQL1(ByVal ParamArray args() As Object) As String
            Return CreateSearchSQL("見積表紙データ２", "見積明細データ", Search1, args)
        End Function

        ''' <summary>SelectListData1Bの検索SQL作成</summary>
        Private Function CreateListDataSQL1B(ByVal ParamArray args() As Object) As String
            Return CreateSearchSQL("見積表紙データ２", "見積明細データ", Search1B, args)
        End Function

        ''' <summary>SelectListData1Cの検索SQL作成</summary>
        Private Function CreateListDataSQL1C(ByVal ParamArray args() As Object) As String
            Return CreateSearchSQL("見積表紙データ２", "見積明細データ", Search1C, args)
        End Function

        ''' <summary>
        ''' Builds the search over strTable (its lines in strMeisai) from the conditions of
        ''' strLayout. args holds the search's arguments followed by the ArrayList that receives
        ''' the parameters and the ParamController that makes them.
        ''' </summary>
        Friend Shared Function CreateSearchSQL(ByVal strTable As String, ByVal strMeisai As String, _
                                               ByVal strLayout As String, ByVal args() As Object) As String
            Dim alParams As ArrayList = CType(args(args.Length - 2), ArrayList)
            Dim ctl As ParamController = CType(args(args.Length - 1), ParamController)
            Dim sql As New StringBuilder
            Dim n As Integer = 0

            sql.Append("Select " & SearchColumns & " From " & strTable & " H " & vbCrLf)
            sql.Append("Where H.見積番号 <> '' " & vbCrLf)
            For Each item As String In strLayout.Split("|"c)
                Dim kind As String = item.Substring(0, 1)
                Dim col As String = If(item.Length > 2, item.Substring(2), "")
                Dim expr As String = If(col.StartsWith("案件情報."), col, "H." & col)
                Dim p As String = "@S" & n
                Dim v As String = Convert.ToString(args(n))
                Dim conds As New List(Of String)

                Select Case kind
                    Case "R", "N", "D"
                        Dim v2 As String = Convert.ToString(args(n + 1))
                        If kind = "D" Then expr = "CONVERT(varchar(10), " & expr & ", 111)"
                        If v <> "" Then
                            conds.Add(expr & " >= " & p & "F")
                            ctl.AttachParameter(alParams, p & "F", If(kind = "N", CObj(CDec(v)), v))
                        End If
                        If v2 <> "" Then
                            conds.Add(expr & " <= " & p & "T")
                            ctl.AttachParameter(alParams, p & "T", If(kind = "N", CObj(CDec(v2)), v2))
                        End If
                        n += 2
                    Case "T"
                        Dim mode As String = Convert.ToString(args(n + 1))
                        If v <> "" OrElse mode = "空白検索" Then
                            Select Case mode
                                Case "含む"
                                    conds.Add(expr & " like " & p)
                                    ctl.AttachParameter(alParams, p, "%" & v & "%")
                                Case "含まない"
                                    conds.Add("(" & expr & " NOT like " & p & " OR " & expr & " Is Null)")
                                    ctl.AttachParameter(alParams, p, "%" & v & "%")
                                Case "空白検索"
                                    conds.Add("(" & expr & " = ' ' OR " & expr & " Is Null)")
                                Case "完全一致"
                                    conds.Add(expr & " = " & p)
                                    ctl.AttachParameter(alParams, p, v)
                            End Select
                        End If
                        n += 2
                    Case "B", "I"
                        If v <> "" Then
                            conds.Add(expr & " = " & p)
                            ctl.AttachParameter(alParams, p, If(kind = "B", CObj(CBool(v)), CInt(v)))
                        End If
                        n += 1
                    Case "X"
                        conds.Add(expr & " = " & p)
                        ctl.AttachParameter(alParams, p, CBool(args(n)))
                        n += 1
                    Case "M"
                        If v <> "" Then
                            conds.Add("EXISTS (Select * From " & strMeisai & " M Where M.見積番号 = H.見積番号" & _
                                      " And (M.品目名称 + M.規格名称) like " & p & ")")
                            ctl.AttachParameter(alParams, p, "%" & v & "%")
                        End If
                        n += 1
                    Case "L"
                        ' The estimates whose approval the login staff applied for: the order
                        ' approval when the flag is set, else the estimate approval.
                        If v <> "" Then
                            expr = If(CInt(args(n + 1)) <> 0, "H.受注承認申請担当者コード", "H.見積承認申請担当者コード")
                            conds.Add(expr & " = " & p)
                            ctl.AttachParameter(alParams, p, v)
                        End If
                        n += 2
                End Select

                For Each cond As String In conds
                    If col.StartsWith("案件情報.") Then
                        cond = "EXISTS (Select * From 案件情報 Where 案件情報.案件番号 = H.案件番号 And " & cond & ")"
                    End If
                    sql.Append("And " & cond & " " & vbCrLf)
                Next
            Next
            sql.Append("Order By H.見積番号 " & vbCrLf)

            Return sql.ToString
        End Function
#End Region

    End Class
End Namespace
