' Reads and writes the 資材マスタ table by pairing each public method with a private builder that
' assembles its SQL text in a StringBuilder. The public method binds the values through Helper and
' runs the statement. Read methods fetch a connection from Helper.GetConnection with identical
' arguments on every call. They hand back the first result table, or Nothing when no row comes
' back. Update, Insert, Delete and ALLDelete run on a transaction the caller supplies, so
' committing or rolling back is the caller's job; DeleteALL is the one method that opens its own
' connection and transaction, around ALLDelete. The update and delete statements locate rows only
' by the three columns メーカー名, 大分類名 and 中分類名.
Option Strict Off
Option Explicit On
Imports MelleRa.DBA
Imports SytaVan.Entity
Imports System.Text

Namespace DBA
    ''' <summary>
    ''' MPマスタにアクセスする為のクラス
    ''' </summary>
    Public Class dbaMpMaster
        Inherits DataAccessBase

        ''' <summary>
        ''' 資材マスタの全件を取得する
        ''' </summary>
        ''' <returns>資材マスタデータ</returns>
        Public Function SelectListData() As DataTable

            ' Runs the unfiltered SELECT with no parameters. The same GetConnection arguments
            ' recur in every read method here, so pointing this class at another database means
            ' changing each call.
            Dim ds As DataSet = Helper.ExecuteDataset(Helper.GetConnection("1", "MPマスタ", "", DbCommon.ConnectionType.SqlServer), _
                                                      CommandType.Text, _
                                                      CreateListDataSQL)

            ' An empty result is reported as Nothing rather than as a table with no rows, so
            ' callers must test for Nothing before reading Rows. The OrElse chain stops at the
            ' first true test, so ds.Tables(0) is not touched when ds is Nothing.
            If IsNothing(ds) OrElse IsNothing(ds.Tables(0)) OrElse ds.Tables(0).Rows.Count = 0 Then
                Return Nothing
            End If

            Return ds.Tables(0)

        End Function

        ''' <summary>
        ''' 資材マスタデータの取得用SQL文を作成分
        ''' </summary>
        ''' <returns>SQL文</returns>
        Private Function CreateListDataSQL() As String
            ' Selects every column with no WHERE clause, so unlike the filtered overload, rows
            ' whose 定価 is NULL are included here.
            Dim sb As StringBuilder = New StringBuilder

            With sb
                .Append("SELECT             " & vbCrLf)
                .Append("	*               " & vbCrLf)
                .Append("FROM               " & vbCrLf)
                .Append("	資材マスタ  " & vbCrLf)
                .Append("ORDER BY " & vbCrLf)
                ' This ORDER BY list is repeated in the filtered query, so both overloads return
                ' rows in the same order; keep the two lists in step.
                .Append("	メーカー名,大分類名,中分類名,表示順,商品コード,商品名,規格名" & vbCrLf)
            End With

            Return sb.ToString
        End Function

        ''' <summary>
        ''' 資材マスタを条件で取得する
        ''' </summary>
        '''  <param name="strMaker_S">メーカー名[S]</param>
        '''  <param name="strMaker_E">メーカー名[E]</param>
        '''  <param name="strDaibunrui_S">大分類名[S]</param>
        '''  <param name="strDaibunrui_E">大分類名[E]</param>
        '''  <param name="strCyubunrui_S">中分類名[S]</param>
        '''  <param name="strCyubunrui_E">中分類名[E]</param>
        '''  <param name="strHyojijun_S">表示順[S]</param>
        '''  <param name="strHyojijun_E">表示順[E]</param>
        '''  <param name="strSyohinCD_S">商品コード[S]</param>
        '''  <param name="strSyohinCD_E">商品コード[E]</param>
        '''  <param name="strHinmei_S">品目名</param>
        '''  <param name="strHinmei_E">品目名E</param>
        '''  <param name="strKikakumei_S">規格名[S]</param>
        '''  <param name="strKikakumei_E">規格名[E]</param>
        ''' <returns>資材マスタデータ</returns>
        Public Function SelectListData(ByVal strMaker_S As String, _
                                       ByVal strMaker_E As String, _
                                       ByVal strDaibunrui_S As String, _
                                       ByVal strDaibunrui_E As String, _
                                       ByVal strCyubunrui_S As String, _
                                       ByVal strCyubunrui_E As String, _
                                       ByVal strHyojijun_S As String, _
                                       ByVal strHyojijun_E As String, _
                                       ByVal strSyohinCD_S As String, _
                                       ByVal strSyohinCD_E As String, _
                                       ByVal strHinmei_S As String, _
                                       ByVal strHinmei_E As String, _
                                       ByVal strKikakumei_S As String, _
                                       ByVal strKikakumei_E As String) As DataTable

            ' For the three modes that use LIKE or ignore the text, the search text is wrapped in
            ' % so the LIKE becomes a substring match; 完全一致 and any other mode leave it untouched
            ' for an = comparison. In VB, an empty or Nothing text becomes "%%", which is
            ' non-empty, so the condition is still emitted: 含む then matches every non-NULL メーカー名,
            ' 含まない matches only NULLs, and 空白検索 works with no text typed.
            If strMaker_E = "含む" Or _
                strMaker_E = "含まない" Or _
                strMaker_E = "空白検索" Then
                strMaker_S = "%" & strMaker_S & "%"
            End If

            ' Same wrapping as for メーカー名. Each column pair is handled independently, so the mode
            ' can differ from column to column.
            If strDaibunrui_E = "含む" Or _
                strDaibunrui_E = "含まない" Or _
                strDaibunrui_E = "空白検索" Then
                strDaibunrui_S = "%" & strDaibunrui_S & "%"
            End If

            If strCyubunrui_E = "含む" Or _
                strCyubunrui_E = "含まない" Or _
                strCyubunrui_E = "空白検索" Then
                strCyubunrui_S = "%" & strCyubunrui_S & "%"
            End If

            ' 表示順 gets the same wrapping and is compared with LIKE as text.
            If strHyojijun_E = "含む" Or _
                strHyojijun_E = "含まない" Or _
                strHyojijun_E = "空白検索" Then
                strHyojijun_S = "%" & strHyojijun_S & "%"
            End If

            ' Example for 商品コード: "12" with 含む becomes "%12%" and matches "A120", while 完全一致 keeps
            ' "12" and matches only "12".
            If strSyohinCD_E = "含む" Or _
                strSyohinCD_E = "含まない" Or _
                strSyohinCD_E = "空白検索" Then
                strSyohinCD_S = "%" & strSyohinCD_S & "%"
            End If

            'パラメータを設定する
            Dim params(6) As IDataParameter
            ' All seven parameters are bound on every call, whether or not the generated SQL
            ' references them; a name is used only when its column's condition is emitted.
            params(0) = Helper.CreateHasSettedParameter("@Maker", strMaker_S)
            params(1) = Helper.CreateHasSettedParameter("@Daibunrui", strDaibunrui_S)
            params(2) = Helper.CreateHasSettedParameter("@Cyubunrui", strCyubunrui_S)
            params(3) = Helper.CreateHasSettedParameter("@SyohinCD", strSyohinCD_S)
            params(4) = Helper.CreateHasSettedParameter("@Hyojijun", strHyojijun_S)
            ' 商品名 and 規格名 support only a prefix match, so a single trailing % is added to the
            ' bound value instead of the wrapping above; e.g. "ボルト" becomes "ボルト%". The SQL
            ' builder receives the raw text, so an empty text emits no condition even though the
            ' parameter holds "%".
            params(5) = Helper.CreateHasSettedParameter("@Hinmei", strHinmei_S & "%")
            params(6) = Helper.CreateHasSettedParameter("@Kikakumei", strKikakumei_S & "%")

            ' The builder receives the already-wrapped values but only tests them for emptiness
            ' and reads the modes. The values themselves reach the database only through params.
            Dim ds As DataSet = Helper.ExecuteDataset(Helper.GetConnection("1", "MPマスタ", "", DbCommon.ConnectionType.SqlServer), _
                                                      CommandType.Text, _
                                                      CreateListDataSQL(strMaker_S, strMaker_E, _
                                                     strDaibunrui_S, strDaibunrui_E, _
                                                     strCyubunrui_S, strCyubunrui_E, _
                                                     strHyojijun_S, strHyojijun_E, _
                                                     strSyohinCD_S, strSyohinCD_E, _
                                                     strHinmei_S, strHinmei_E, _
                                                     strKikakumei_S, strKikakumei_E), _
                                                     params)

            ' As in the unfiltered overload, zero matching rows yields Nothing.
            If IsNothing(ds) OrElse IsNothing(ds.Tables(0)) OrElse ds.Tables(0).Rows.Count = 0 Then
                Return Nothing
            End If

            Return ds.Tables(0)

        End Function

        ''' <summary>
        ''' 資材マスタデータの取得用SQL文を作成分
        ''' </summary>
        ''' <param name="strMaker_S">メーカー名[S]</param>
        ''' <param name="strMaker_E">メーカー名[E]</param>
        ''' <param name="strDaibunrui_S">大分類名[S]</param>
        ''' <param name="strDaibunrui_E">大分類名[E]</param>
        ''' <param name="strCyubunrui_S">中分類名[S]</param>
        ''' <param name="strCyubunrui_E">中分類名[E]</param>
        ''' <param name="strHyojijun_S">表示順[S]</param>
        ''' <param name="strHyojijun_E">表示順[E]</param>
        ''' <param name="strSyohinCD_S">商品コード[S]</param>
        ''' <param name="strSyohinCD_E">商品コード[E]</param>
        ''' <param name="strHinmei_S">品目名</param>
        ''' <param name="strHinmei_E">品目名E</param>
        ''' <param name="strKikakumei_S">規格名[S]</param>
        ''' <param name="strKikakumei_E">規格名[E]</param>
        ''' <returns>SQL文</returns>
        Private Function CreateListDataSQL(ByVal strMaker_S As String, _
                                           ByVal strMaker_E As String, _
                                           ByVal strDaibunrui_S As String, _
                                           ByVal strDaibunrui_E As String, _
                                           ByVal strCyubunrui_S As String, _
                                           ByVal strCyubunrui_E As String, _
                                           ByVal strHyojijun_S As String, _
                                           ByVal strHyojijun_E As String, _
                                           ByVal strSyohinCD_S As String, _
                                           ByVal strSyohinCD_E As String, _
                                           ByVal strHinmei_S As String, _
                                           ByVal strHinmei_E As String, _
                                           ByVal strKikakumei_S As String, _
                                           ByVal strKikakumei_E As String) As String

            Dim sb As StringBuilder = New StringBuilder

            With sb
                .Append("SELECT             " & vbCrLf)
                .Append("	*               " & vbCrLf)
                .Append("FROM               " & vbCrLf)
                .Append("	資材マスタ  " & vbCrLf)
                .Append("WHERE              " & vbCrLf)
                ' This clause always opens the WHERE, so it both excludes rows without a 定価 and
                ' lets every optional condition below begin with AND without tracking which
                ' condition comes first.
                .Append("	定価 IS NOT NULL " & vbCrLf)

                ' メーカー名
                If Not String.IsNullOrEmpty(strMaker_S) Then
                    ' The mode picks the comparison. A mode outside the four cases adds nothing,
                    ' so that column goes unfiltered even when text was entered.
                    Select Case strMaker_E
                        Case "含む"
                            .Append(" AND " & vbCrLf)
                            .Append("	メーカー名 like @Maker  " & vbCrLf)
                        Case "含まない"
                            .Append(" AND " & vbCrLf)
                            ' NOT LIKE on a NULL column yields unknown and would drop the row, so
                            ' the explicit Is Null branch keeps rows with no メーカー名 in the 含まない
                            ' result.
                            .Append(" ((メーカー名 NOT like @Maker)  " & vbCrLf)
                            .Append(" OR " & vbCrLf)
                            .Append("  (メーカー名 Is Null))   " & vbCrLf)
                        Case "空白検索"
                            .Append(" AND " & vbCrLf)
                            ' 空白検索 never references @Maker. SQL Server's = pads the shorter string
                            ' with spaces, so ' ' here also matches an empty string and values
                            ' made only of spaces.
                            .Append("	(メーカー名 = ' ' OR メーカー名 Is Null) " & vbCrLf)
                        Case "完全一致"
                            .Append(" AND " & vbCrLf)
                            ' 完全一致 compares against the unwrapped text, because SelectListData
                            ' adds % only for the other three modes.
                            .Append("	メーカー名 = @Maker  " & vbCrLf)
                    End Select
                End If

                ' 大分類名
                If Not String.IsNullOrEmpty(strDaibunrui_S) Then
                    ' The 大分類名, 中分類名, 表示順 and 商品コード blocks repeat the メーカー名 pattern with their own
                    ' column and parameter, so a change to one mode's SQL has to be made in all
                    ' five blocks.
                    Select Case strDaibunrui_E
                        Case "含む"
                            .Append(" AND " & vbCrLf)
                            .Append("	大分類名 like @Daibunrui  " & vbCrLf)
                        Case "含まない"
                            .Append(" AND " & vbCrLf)
                            .Append(" ((大分類名 NOT like @Daibunrui)  " & vbCrLf)
                            .Append(" OR " & vbCrLf)
                            .Append("  (大分類名 Is Null))   " & vbCrLf)
                        Case "空白検索"
                            .Append(" AND " & vbCrLf)
                            .Append("	(大分類名 = ' ' OR 大分類名 Is Null) " & vbCrLf)
                        Case "完全一致"
                            .Append(" AND " & vbCrLf)
                            .Append("	大分類名 = @Daibunrui  " & vbCrLf)
                    End Select
                End If

                ' 中分類名
                If Not String.IsNullOrEmpty(strCyubunrui_S) Then
                    Select Case strCyubunrui_E
                        Case "含む"
                            .Append(" AND " & vbCrLf)
                            .Append("	中分類名 like @Cyubunrui  " & vbCrLf)
                        Case "含まない"
                            .Append(" AND " & vbCrLf)
                            .Append(" ((中分類名 NOT like @Cyubunrui)  " & vbCrLf)
                            .Append(" OR " & vbCrLf)
                            .Append("  (中分類名 Is Null))   " & vbCrLf)
                        Case "空白検索"
                            .Append(" AND " & vbCrLf)
                            .Append("	(中分類名 = ' ' OR 中分類名 Is Null) " & vbCrLf)
                        Case "完全一致"
                            .Append(" AND " & vbCrLf)
                            .Append("	中分類名 = @Cyubunrui  " & vbCrLf)
                    End Select
                End If

                ' 表示順
                If Not String.IsNullOrEmpty(strHyojijun_S) Then
                    Select Case strHyojijun_E
                        Case "含む"
                            .Append(" AND " & vbCrLf)
                            .Append("	表示順 like @Hyojijun  " & vbCrLf)
                        Case "含まない"
                            .Append(" AND " & vbCrLf)
                            .Append(" ((表示順 NOT like @Hyojijun)  " & vbCrLf)
                            .Append(" OR " & vbCrLf)
                            .Append("  (表示順 Is Null))   " & vbCrLf)
                        Case "空白検索"
                            .Append(" AND " & vbCrLf)
                            .Append("	(表示順 = ' ' OR 表示順 Is Null) " & vbCrLf)
                        Case "完全一致"
                            .Append(" AND " & vbCrLf)
                            .Append("	表示順 = @Hyojijun  " & vbCrLf)
                    End Select
                End If

                ' 商品コード
                If Not String.IsNullOrEmpty(strSyohinCD_S) Then
                    Select Case strSyohinCD_E
                        Case "含む"
                            .Append(" AND " & vbCrLf)
                            .Append("	商品コード like @SyohinCD  " & vbCrLf)
                        Case "含まない"
                            .Append(" AND " & vbCrLf)
                            .Append(" ((商品コード NOT like @SyohinCD)  " & vbCrLf)
                            .Append(" OR " & vbCrLf)
                            .Append("  (商品コード Is Null))   " & vbCrLf)
                        Case "空白検索"
                            .Append(" AND " & vbCrLf)
                            .Append("	(商品コード = ' ' OR 商品コード Is Null) " & vbCrLf)
                        Case "完全一致"
                            .Append(" AND " & vbCrLf)
                            .Append("	商品コード = @SyohinCD  " & vbCrLf)
                    End Select
                End If

                ' 品目名
                If Not String.IsNullOrEmpty(strHinmei_S) Then
                    ' Only 先頭が is recognised for 商品名, so any other strHinmei_E leaves the name
                    ' unfiltered. The trailing % already in @Hinmei turns this LIKE into a
                    ' starts-with match.
                    Select Case strHinmei_E
                        Case "先頭が"
                            .Append(" AND " & vbCrLf)
                            .Append("	商品名 like @Hinmei  " & vbCrLf)
                    End Select
                End If


                ' 規格名
                If Not String.IsNullOrEmpty(strKikakumei_S) Then
                    ' 規格名 follows the same prefix-only rule, using @Kikakumei with its trailing %.
                    Select Case strKikakumei_E
                        Case "先頭が"
                            .Append(" AND " & vbCrLf)
                            .Append("	規格名 like @Kikakumei  " & vbCrLf)
                    End Select
                End If

                ' ORDER BY is appended after every optional condition so that the clauses stay in
                ' valid SQL order.
                .Append("ORDER BY " & vbCrLf)
                .Append("	メーカー名,大分類名,中分類名,表示順,商品コード,商品名,規格名" & vbCrLf)
            End With

            Return sb.ToString
        End Function

        ''' <summary>
        ''' 資材マスタを変更する
        ''' </summary>
        ''' <returns>変更できた場合は、１が返却される<br/>
        ''' 変更できなかった場合０が返却される</returns>
        Public Function Update(tran As IDbTransaction, _
                               ByVal entity As entityMpMaster) As Integer

            ' Thirteen parameters, one for each column in the SET list; their names must match the
            ' placeholders in CreateUpdateSQL.
            Dim params(12) As IDataParameter
            params(0) = Helper.CreateHasSettedParameter("MakerName", entity.Maker)
            params(1) = Helper.CreateHasSettedParameter("DaibunruiName", entity.Daibunrui)
            params(2) = Helper.CreateHasSettedParameter("CyubunruiName", entity.Cyubunrui)
            params(3) = Helper.CreateHasSettedParameter("Hyoujijun", entity.Hyojijun)
            params(4) = Helper.CreateHasSettedParameter("SyohinCode", entity.SyohinCode)
            params(5) = Helper.CreateHasSettedParameter("SyohinName", entity.SyohinMei)
            params(6) = Helper.CreateHasSettedParameter("KikakuName", entity.KikakuMei)
            params(7) = Helper.CreateHasSettedParameter("Teika", entity.Teika)
            params(8) = Helper.CreateHasSettedParameter("Genka", entity.Genka)
            params(9) = Helper.CreateHasSettedParameter("Baika", entity.Baika)
            params(10) = Helper.CreateHasSettedParameter("Tani", entity.Tani)
            params(11) = Helper.CreateHasSettedParameter("Comment", entity.Comment)
            params(12) = Helper.CreateHasSettedParameter("Spec", entity.Spec)

            ' Runs on the caller's transaction and passes the ExecuteNonQuery result back
            ' unchanged. Nothing here commits or rolls back.
            Return Helper.ExecuteNonQuery(tran, _
                                         CommandType.Text, _
                                         CreateUpdateSQL(), _
                                         params)
        End Function

        ''' <summary>
        ''' 資材マスタを更新する為のSQL文
        ''' </summary>
        ''' <returns>SQL文</returns>
        Private Function CreateUpdateSQL() As String

            Dim sb As StringBuilder = New StringBuilder
            With sb
                .Append("UPDATE 資材マスタ " & vbCrLf)
                .Append("SET " & vbCrLf)
                ' メーカー名, 大分類名 and 中分類名 are set from the same parameters the WHERE clause matches
                ' on, so they are written back with the values they already hold and only the
                ' other ten columns change. Moving a row to different names cannot be done through
                ' this statement.
                .Append("	メーカー名   = @MakerName,     " & vbCrLf)
                .Append("	大分類名   = @DaibunruiName, " & vbCrLf)
                .Append("	中分類名   = @CyubunruiName, " & vbCrLf)
                .Append("	表示順     = @Hyoujijun,     " & vbCrLf)
                .Append("	商品コード = @SyohinCode,    " & vbCrLf)
                .Append("	商品名     = @SyohinName,    " & vbCrLf)
                .Append("	規格名     = @KikakuName,    " & vbCrLf)
                .Append("	定価       = @Teika,         " & vbCrLf)
                .Append("	原価       = @Genka,         " & vbCrLf)
                .Append("	売価       = @Baika,         " & vbCrLf)
                .Append("	単位       = @Tani,          " & vbCrLf)
                .Append("	コメント   = @Comment,       " & vbCrLf)
                .Append("	スペック   = @Spec           " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                ' Rows are located by the three name columns only. If several rows share them, for
                ' example items that differ only in 商品コード, every one of those rows receives the
                ' same values.
                .Append("	メーカー名 = @MakerName " & vbCrLf)
                .Append("AND " & vbCrLf)
                .Append("	大分類名 = @DaibunruiName " & vbCrLf)
                .Append("AND " & vbCrLf)
                .Append("	中分類名 = @CyubunruiName " & vbCrLf)
            End With
            Return sb.ToString
        End Function

        ''' <summary>
        ''' 資材マスタを登録する
        ''' </summary>
        ''' <returns>新規登録できた場合は、１が返却される<br/>
        ''' 資材マスタに既に存在する為登録できなかった場合０が返却される</returns>
        Public Function Insert(tran As IDbTransaction, _
                               ByVal entity As entityMpMaster) As Integer

            ' Eighteen parameters: the thirteen that Update uses, plus the registration and update
            ' stamps and the delete flag.
            Dim params(17) As IDataParameter
            params(0) = Helper.CreateHasSettedParameter("MakerName", entity.Maker)
            params(1) = Helper.CreateHasSettedParameter("DaibunruiName", entity.Daibunrui)
            params(2) = Helper.CreateHasSettedParameter("CyubunruiName", entity.Cyubunrui)
            params(3) = Helper.CreateHasSettedParameter("Hyoujijun", entity.Hyojijun)
            params(4) = Helper.CreateHasSettedParameter("SyohinCode", entity.SyohinCode)
            params(5) = Helper.CreateHasSettedParameter("SyohinName", entity.SyohinMei)
            params(6) = Helper.CreateHasSettedParameter("KikakuName", entity.KikakuMei)
            params(7) = Helper.CreateHasSettedParameter("Teika", entity.Teika)
            params(8) = Helper.CreateHasSettedParameter("Genka", entity.Genka)
            params(9) = Helper.CreateHasSettedParameter("Baika", entity.Baika)
            params(10) = Helper.CreateHasSettedParameter("Tani", entity.Tani)
            params(11) = Helper.CreateHasSettedParameter("Comment", entity.Comment)
            params(12) = Helper.CreateHasSettedParameter("Spec", entity.Spec)
            ' A TorokuBi equal to Nothing, the default value of its type, is sent as DBNull so the
            ' column is stored as NULL rather than as that default.
            If entity.TorokuBi = Nothing Then
                params(13) = Helper.CreateHasSettedParameter("TorokuBi", DBNull.Value)
            Else
                params(13) = Helper.CreateHasSettedParameter("TorokuBi", entity.TorokuBi)
            End If
            params(14) = Helper.CreateHasSettedParameter("TorokuUser", entity.TorokuUser)
            params(15) = Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg)
            ' KoshinBi gets the same Nothing-to-DBNull mapping.
            If entity.KoshinBi = Nothing Then
                params(16) = Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
            Else
                params(16) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
            End If
            params(17) = Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

            Return Helper.ExecuteNonQuery(tran, _
                                         CommandType.Text, _
                                         CreateInsertSQL(), _
                                         params)
        End Function

        ''' <summary>
        ''' 資材マスタを登録する為のSQL文を作成する
        ''' </summary>
        ''' <returns>SQL文</returns>
        Private Function CreateInsertSQL() As String
            Dim sb As StringBuilder = New StringBuilder
            With sb
                ' The column list and the VALUES list must stay aligned one to one. Here 削除フラグ
                ' pairs with @DelFlg, the last entry of each list, even though DelFlg sits earlier
                ' in the parameter array.
                .Append("INSERT INTO 資材マスタ " & vbCrLf)
                .Append("( " & vbCrLf)
                .Append("	メーカー名,       " & vbCrLf)
                .Append("	大分類名,       " & vbCrLf)
                .Append("	中分類名,       " & vbCrLf)
                .Append("	表示順,         " & vbCrLf)
                .Append("	商品コード,     " & vbCrLf)
                .Append("	商品名,         " & vbCrLf)
                .Append("	規格名,         " & vbCrLf)
                .Append("	定価,           " & vbCrLf)
                .Append("	原価,           " & vbCrLf)
                .Append("	売価,           " & vbCrLf)
                .Append("	単位,           " & vbCrLf)
                .Append("	コメント,       " & vbCrLf)
                .Append("	スペック,       " & vbCrLf)
                .Append("	登録日,             " & vbCrLf)
                .Append("	登録ユーザ,         " & vbCrLf)
                .Append("	更新日,             " & vbCrLf)
                .Append("	更新ユーザ,         " & vbCrLf)
                .Append("	削除フラグ          " & vbCrLf)
                .Append(")                  " & vbCrLf)
                .Append("VALUES             " & vbCrLf)
                .Append("(                  " & vbCrLf)
                .Append("	@MakerName,     " & vbCrLf)
                .Append("	@DaibunruiName, " & vbCrLf)
                .Append("	@CyubunruiName, " & vbCrLf)
                .Append("	@Hyoujijun,     " & vbCrLf)
                .Append("	@SyohinCode,    " & vbCrLf)
                .Append("	@SyohinName,    " & vbCrLf)
                .Append("	@KikakuName,    " & vbCrLf)
                .Append("	@Teika,         " & vbCrLf)
                .Append("	@Genka,         " & vbCrLf)
                .Append("	@Baika,         " & vbCrLf)
                .Append("	@Tani,          " & vbCrLf)
                .Append("	@Comment,       " & vbCrLf)
                .Append("	@Spec,          " & vbCrLf)
                .Append("	@TorokuBi,          " & vbCrLf)
                .Append("	@TorokuUser,        " & vbCrLf)
                .Append("	@KoshinBi,          " & vbCrLf)
                .Append("	@KoshinUser,        " & vbCrLf)
                .Append("	@DelFlg             " & vbCrLf)
                .Append(")                  " & vbCrLf)
            End With
            Return sb.ToString
        End Function

        ''' <summary>
        ''' 資材マスタを削除する
        ''' </summary>
        ''' <returns>削除できた場合は、１が返却される<br/>
        ''' 削除できなかった場合０が返却される</returns>
        Public Function Delete(tran As IDbTransaction, _
                               ByVal entity As entityMpMaster) As Integer

            ' Only the three name columns are bound, matching the WHERE clause of CreateDeleteSQL.
            ' Every row that shares that combination is removed, not just one.
            Dim params(2) As IDataParameter
            params(0) = Helper.CreateHasSettedParameter("MakerName", entity.Maker)
            params(1) = Helper.CreateHasSettedParameter("DaibunruiName", entity.Daibunrui)
            params(2) = Helper.CreateHasSettedParameter("CyubunruiName", entity.Cyubunrui)

            Return Helper.ExecuteNonQuery(tran, _
                                         CommandType.Text, _
                                         CreateDeleteSQL(), _
                                         params)
        End Function

        ''' <summary>
        ''' 資材マスタを削除する為のSQL文を作成する
        ''' </summary>
        ''' <returns>SQL文</returns>
        Private Function CreateDeleteSQL() As String

            Dim sb As StringBuilder = New StringBuilder
            With sb
                .Append("DELETE FROM 資材マスタ       " & vbCrLf)
                .Append("WHERE                        " & vbCrLf)
                .Append("	メーカー名 = @MakerName     " & vbCrLf)
                .Append("AND                          " & vbCrLf)
                .Append("	大分類名 = @DaibunruiName " & vbCrLf)
                .Append("AND                          " & vbCrLf)
                .Append("	中分類名 = @CyubunruiName " & vbCrLf)
            End With
            Return sb.ToString
        End Function


        ''' <summary>
        ''' 資材マスタを全件削除する
        ''' </summary>
        ''' <returns>削除件数が返却される</returns>
        Public Function DeleteALL() As Integer

            Dim ret As Integer = 0

            ' Unlike Update, Insert and Delete, this method owns its connection and transaction,
            ' so it can be called without any setup.
            Dim con As IDbConnection = Helper.GetConnection("1", "MPマスタ", "", DbCommon.ConnectionType.SqlServer)

            Dim tran As IDbTransaction = Nothing

            Try
                con.Open()

                ' ALLDelete runs inside a ReadCommitted transaction that is committed only after
                ' the DELETE returns, so ret reaches the caller only once the deletion has been
                ' committed.
                tran = con.BeginTransaction(IsolationLevel.ReadCommitted)

                ret = ALLDelete(tran)

                tran.Commit()
            Catch ex As Exception
                ' If Open or BeginTransaction failed, tran is still Nothing and there is nothing
                ' to roll back. Otherwise the whole delete is undone, and the bare Throw rethrows
                ' the original exception with its stack trace.
                If Not IsNothing(tran) Then
                    tran.Rollback()
                End If
                Throw
            Finally
                ' Runs on both success and failure. The transaction is disposed before the
                ' connection it belongs to.
                If Not IsNothing(tran) Then
                    tran.Dispose()
                End If
                If Not IsNothing(con) Then
                    con.Dispose()
                End If
            End Try

            Return ret
        End Function

        ''' <summary>
        ''' 資材マスタから全件削除する
        ''' </summary>
        ''' <param name="tran">トランザクション</param>
        ''' <returns>削除件数が返却される</returns>
        Public Function ALLDelete(tran As IDbTransaction) As Integer
            ' Public so that a caller can clear the table inside its own transaction, for example
            ' together with inserts that refill it. It does not commit.
            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateALLDeleteSQL)
        End Function

        ''' <summary>
        ''' 資材マスタ全件削除するSQL文字列を作成する
        ''' </summary>
        ''' <returns>SQL文字列</returns>
        Private Function CreateALLDeleteSQL() As String
            Dim sb As StringBuilder = New StringBuilder

            With sb
                ' There is no WHERE clause, so every row is removed.
                .Append("DELETE FROM 資材マスタ " & vbCrLf)
            End With
            Return sb.ToString
        End Function

        ''' <summary>
        ''' 資材マスタデータの取得用SQL文
        ''' </summary>
        ''' <param name="strDay">検索基準日時</param>
        ''' <returns>資材マスタデータ</returns>
        Public Function SelectListData2(ByVal strDay As String) As DataTable

            'パラメータを設定する
            Dim params(0) As IDataParameter
            ' @Day is bound even when strDay is empty; in that case the SQL never references it.
            params(0) = Helper.CreateHasSettedParameter("@Day", strDay)

            ' strDay goes to the builder only to decide whether the WHERE clause is added. Its
            ' value reaches the database through @Day.
            Dim ds As DataSet = Helper.ExecuteDataset(Helper.GetConnection("1", "MPマスタ", "", DbCommon.ConnectionType.SqlServer), _
                                                      CommandType.Text, _
                                                      CreateListData2SQL(strDay), _
                                                      params)

            If IsNothing(ds) OrElse IsNothing(ds.Tables(0)) OrElse ds.Tables(0).Rows.Count = 0 Then
                Return Nothing
            End If

            Return ds.Tables(0)

        End Function

        ''' <summary>
        ''' 資材マスタデータの取得用SQL文
        ''' </summary>
        ''' <param name="strDay">検索基準日時</param>
        ''' <returns>SQL文</returns>
        Private Function CreateListData2SQL(ByVal strDay As String) As String

            Dim sb As StringBuilder = New StringBuilder
            With sb
                ' Selects the thirteen business columns and leaves out the registration, update
                ' and delete-flag columns that Insert writes.
                .Append("Select " & vbCrLf)
                .Append("	メーカー名, " & vbCrLf)
                .Append("	大分類名, " & vbCrLf)
                .Append("	中分類名, " & vbCrLf)
                .Append("	表示順, " & vbCrLf)
                .Append("	商品コード, " & vbCrLf)
                .Append("	商品名, " & vbCrLf)
                .Append("	規格名, " & vbCrLf)
                .Append("	定価, " & vbCrLf)
                .Append("	原価, " & vbCrLf)
                .Append("	売価, " & vbCrLf)
                .Append("	単位, " & vbCrLf)
                .Append("	コメント, " & vbCrLf)
                .Append("	スペック " & vbCrLf)
                .Append("From " & vbCrLf)
                .Append("	資材マスタ" & vbCrLf)
                ' VB treats Nothing as "" here, so an empty or Nothing strDay returns every row.
                ' Otherwise rows are kept whose コメント compares at least equal to strDay as a
                ' string; e.g. "B" keeps "B" and "C" and drops "A". Rows with a NULL コメント are
                ' dropped.
                If strDay <> "" Then
                    .Append("Where " & vbCrLf)
                    .Append("	コメント >= @Day" & vbCrLf)
                End If
                .Append("ORDER BY " & vbCrLf)
                .Append("   商品コード" & vbCrLf)
            End With

            Return sb.ToString
        End Function

        ''' <summary>
        ''' 資材マスタデータの取得用SQL文
        ''' </summary>
        ''' <param name="strKensakuKikakuCD">検索規格コード</param>
        ''' <param name="decTanka">単価</param>
        ''' <returns>資材マスタデータ</returns>
        Public Function SelectListData3(ByVal strKensakuKikakuCD As String, ByVal decTanka As Decimal) As DataTable

            'パラメータを設定する
            Dim params(1) As IDataParameter
            ' 商品コード is matched exactly against strKensakuKikakuCD, and decTanka is the value that
            ' 原価 must differ from.
            params(0) = Helper.CreateHasSettedParameter("@KensakuKikakuCD", strKensakuKikakuCD)
            params(1) = Helper.CreateHasSettedParameter("@Tanka", decTanka)

            ' CreateListData3SQL takes no arguments, so both inputs reach the database only
            ' through params.
            Dim ds As DataSet = Helper.ExecuteDataset(Helper.GetConnection("1", "MPマスタ", "", DbCommon.ConnectionType.SqlServer), _
                                                      CommandType.Text, _
                                                      CreateListData3SQL(), _
                                                      params)

            If IsNothing(ds) OrElse IsNothing(ds.Tables(0)) OrElse ds.Tables(0).Rows.Count = 0 Then
                Return Nothing
            End If

            Return ds.Tables(0)

        End Function

        ''' <summary>
        ''' 資材マスタデータの取得用SQL文
        ''' </summary>
        ''' <returns>SQL文</returns>
        Private Function CreateListData3SQL() As String

            Dim sb As StringBuilder = New StringBuilder
            With sb
                .Append("Select " & vbCrLf)
                .Append("	メーカー名, " & vbCrLf)
                .Append("	大分類名, " & vbCrLf)
                .Append("	中分類名, " & vbCrLf)
                .Append("	表示順, " & vbCrLf)
                .Append("	商品コード, " & vbCrLf)
                .Append("	商品名, " & vbCrLf)
                .Append("	規格名, " & vbCrLf)
                .Append("	定価, " & vbCrLf)
                .Append("	原価, " & vbCrLf)
                .Append("	売価, " & vbCrLf)
                .Append("	単位, " & vbCrLf)
                .Append("	コメント, " & vbCrLf)
                .Append("	スペック " & vbCrLf)
                .Append("From " & vbCrLf)
                .Append("	資材マスタ" & vbCrLf)
                .Append("Where " & vbCrLf)
                .Append("	商品コード = @KensakuKikakuCD" & vbCrLf)
                .Append(" AND " & vbCrLf)
                ' Rows with a NULL 原価 compare as unknown and are not returned. Only rows for the
                ' code whose 原価 actually differs from decTanka come back.
                .Append("	原価 <> @Tanka" & vbCrLf)
                .Append("ORDER BY " & vbCrLf)
                .Append("   商品コード" & vbCrLf)
            End With

            Return sb.ToString
        End Function


        ''' <summary>
        ''' 資材マスタデータの取得用SQL文
        ''' </summary>
        ''' <param name="strDay">検索基準日時</param>
        ''' <param name="strDBname">DB名</param>
        ''' <returns>資材マスタデータ</returns>
        Public Function SelectListData4(ByVal strDay As String, ByVal strDBname As String) As DataTable

            'パラメータを設定する
            Dim params(0) As IDataParameter
            ' strDay is always applied here, so an empty value is compared as it is rather than
            ' switching the filter off as in SelectListData2.
            params(0) = Helper.CreateHasSettedParameter("@Day", strDay)

            ' strDBname is written into the SQL text as an identifier, while strDay goes in as the
            ' @Day parameter.
            Dim ds As DataSet = Helper.ExecuteDataset(Helper.GetConnection("1", "MPマスタ", "", DbCommon.ConnectionType.SqlServer), _
                                                      CommandType.Text, _
                                                      CreateListData4SQL(strDBname), _
                                                      params)

            If IsNothing(ds) OrElse IsNothing(ds.Tables(0)) OrElse ds.Tables(0).Rows.Count = 0 Then
                Return Nothing
            End If

            Return ds.Tables(0)

        End Function

        ''' <summary>
        ''' 資材マスタデータの取得用SQL文
        ''' </summary>
        ''' <param name="strDBname">DB名</param>
        ''' <returns>SQL文</returns>
        Private Function CreateListData4SQL(ByVal strDBname As String) As String

            ' DB名は識別子として括弧で囲む
            Dim strQuotedDBname As String = "[" & Replace(strDBname, "]", "]]") & "]"

            Dim sb As StringBuilder = New StringBuilder
            With sb
                .Append("Select " & vbCrLf)
                .Append("	メーカー名, " & vbCrLf)
                .Append("	大分類名, " & vbCrLf)
                .Append("	中分類名, " & vbCrLf)
                .Append("	表示順, " & vbCrLf)
                .Append("	商品コード, " & vbCrLf)
                .Append("	商品名, " & vbCrLf)
                .Append("	規格名, " & vbCrLf)
                .Append("	定価, " & vbCrLf)
                .Append("	原価, " & vbCrLf)
                .Append("	売価, " & vbCrLf)
                .Append("	単位, " & vbCrLf)
                .Append("	コメント, " & vbCrLf)
                .Append("	スペック " & vbCrLf)
                .Append("From " & vbCrLf)
                .Append("	資材マスタ" & vbCrLf)
                .Append("Where " & vbCrLf)
                ' Rows need a コメント at least @Day as a string, and a 商品コード that is not listed as a
                ' non-empty 検索規格コード in the other database.
                .Append("	コメント >= @Day" & vbCrLf)
                .Append(" AND " & vbCrLf)
                ' The other database's 品目規格マスタ is reached by a three-part name, with strDBname
                ' bracketed and each ] doubled; e.g. "ab]c" becomes "[ab]]c]", so the name cannot
                ' end the identifier early. The subquery's <> '' also drops NULL codes, which
                ' keeps NOT IN from rejecting every row when the list would hold a NULL.
                .Append("	(商品コード Not In (Select 検索規格コード From " & strQuotedDBname & ".dbo.品目規格マスタ Where (検索規格コード <> ''))) " & vbCrLf)
                .Append("ORDER BY " & vbCrLf)
                .Append("   商品コード" & vbCrLf)
            End With

            Return sb.ToString
        End Function

        ''' <summary>
        ''' 資材マスタの名称一覧を取得する
        ''' </summary>
        ''' <param name="intMode">検索区分</param>
        ''' <returns>資材マスタデータ</returns>
        Public Function SelectListData5(ByVal intMode As Integer) As DataTable

            ' No parameters are bound, because the only input, intMode, just chooses which column
            ' name is written into the SQL.
            Dim ds As DataSet = Helper.ExecuteDataset(Helper.GetConnection("1", "MPマスタ", "", DbCommon.ConnectionType.SqlServer), _
                                                      CommandType.Text, _
                                                      CreateListData5SQL(intMode))

            If IsNothing(ds) OrElse IsNothing(ds.Tables(0)) OrElse ds.Tables(0).Rows.Count = 0 Then
                Return Nothing
            End If

            Return ds.Tables(0)

        End Function

        ''' <summary>
        ''' 資材マスタデータの取得用SQL文を作成分
        ''' </summary>
        ''' <param name="intMode">検索区分</param>
        ''' <returns>SQL文</returns>
        Private Function CreateListData5SQL(ByVal intMode As Integer) As String

            Dim sb As StringBuilder = New StringBuilder

            With sb
                .Append("Select DISTINCT " & vbCrLf)
                ' intMode 0, 1 and 2 select メーカー名, 大分類名 and 中分類名 respectively, producing a list of
                ' the distinct values of that one column.
                Select Case intMode
                    Case 0
                        .Append("	メーカー名 " & vbCrLf)
                    Case 1
                        .Append("	大分類名 " & vbCrLf)
                    Case 2
                        .Append("	中分類名 " & vbCrLf)

                End Select
                .Append("From " & vbCrLf)
                .Append("	資材マスタ" & vbCrLf)
                .Append("ORDER BY " & vbCrLf)
                ' With DISTINCT, SQL Server allows ORDER BY only on selected items, so this Select
                ' Case has to pick the same column as the one above.
                Select Case intMode
                    Case 0
                        .Append("	メーカー名 " & vbCrLf)
                    Case 1
                        .Append("	大分類名 " & vbCrLf)
                    Case 2
                        .Append("	中分類名 " & vbCrLf)
                End Select

            End With

            Return sb.ToString
        End Function
    End Class
End Namespace
