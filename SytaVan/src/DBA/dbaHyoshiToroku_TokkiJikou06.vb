' Reads and writes the single SQL Server table 表紙登録_特記事項06. It lists all rows, lists rows under
' optional filters, loads one row by 名称 into an Entity.entityMast, inserts, updates, deletes by NO
' or by 位置, and looks up a value by NO. Each public method pairs with a private builder that
' returns the SQL text, then runs it through the inherited ExecuteDataset, ExecuteNonQuery or
' ExecuteScalar, using a connection from GetConnection with the same arguments every time. The
' select methods return Nothing instead of an empty result. Insert and Update also have overloads
' that manage their own transaction, while Delete and Delete2 run only inside a transaction the
' caller supplies.
Imports MelleRa.DBA.Helper
Imports EvmeFen
Imports EvmeFen.Converter


Namespace DBA
''' <summary>
''' Holds no fields of its own, so calls do not share state; connection, parameter and execution
''' helpers all come from MelleRa.DBA.DataAccessBase.
''' </summary>
Public Class dbaHyoshiToroku_TokkiJikou06
    Inherits MelleRa.DBA.DataAccessBase
    ''' <summary>
    ''' データ取得
    ''' </summary>
    ''' <returns>データ取得</returns>
    Public Function SelectListData() As DataTable
        ' データ取得
        Dim ds As DataSet
        ' The list SQL has no placeholders, so the overload without a parameter array is used.
        ds = ExecuteDataset(GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer), CommandType.Text, _
                            CreateListDataSQL())

        'データの有無をチェック
        If IsNothing(ds) = False Then

            ' Each level of this nesting guards the next access: a Nothing DataSet or table would
            ' make the following member call fail.
            If IsNothing(ds.Tables(0)) = False Then

                ' Zero rows is reported as Nothing rather than an empty DataTable, so callers must
                ' test for Nothing before reading Rows.
                If ds.Tables(0).Rows.Count <> 0 Then
                    Return ds.Tables(0)
                End If

            End If

        End If

        ' Reached when the DataSet, its first table or its rows are absent, covering both no data
        ' and no result.
        Return Nothing
    End Function

    ''' <summary>
    ''' メンテナンスの一覧検索用SQL生成
    ''' </summary>
    ''' <returns>一覧検索用SQL</returns>
    Private Function CreateListDataSQL() As String

        '文字列バッファ生成
        Dim sql As New System.Text.StringBuilder
        ' sr is the same StringBuilder as sql, not a copy, so appending through sr fills the
        ' buffer that sql.ToString returns.
        Dim sr As System.Text.StringBuilder = sql

        With sr

            .Append("Select ")
            .Append(vbCrLf)
            ' The star returns every column in table order, unlike CreateListDataSQL2, which names
            ' its columns.
            .Append("	*    ")
            .Append(vbCrLf)
            .Append("From ")
            .Append(vbCrLf)
            .Append("	表紙登録_特記事項06 ")
            .Append(vbCrLf)
            .Append("Order By ")
            .Append(vbCrLf)
            ' Sorting by 位置 gives the display order of the list.
            .Append("	位置 ")
            .Append(vbCrLf)

        End With

        'SQL文の生成
        Return sql.ToString

    End Function
    ''' <summary>
    ''' 項目データ取得_BOPの抽出条件による検索
    ''' </summary>
    ''' <returns>データ取得</returns>
    Public Function SelectListData2(ByVal strName As String, _
                                    ByVal bolDelFlg As Boolean, _
                                    ByVal strTorokubiST As String, _
                                    ByVal strTorokubiEN As String, _
                                    ByVal strKoshinbiST As String, _
                                    ByVal strKoshinbiEN As String, _
                                    ByVal strTorokuUser As String, _
                                    ByVal strKoshinUser As String) As DataTable
        ' ArySearch and clsParam are handed to CreateListDataSQL2, which attaches one entry for
        ' each placeholder it writes. ConvArrayToParam then turns that list into params, so the
        ' SQL text and the parameter set always come from the same decisions. For example, strName
        ' "abc", bolDelFlg False and every other filter Nothing yield two entries: @strName =
        ' "%abc%" and @bolDelFlg = False.
        Dim ArySearch As New ArrayList

        ' パラメータコントローラーのインスタンス化
        Dim clsParam As New MelleRa.ParamController

        ' パラメータ配列の準備
        Dim params(0) As IDataParameter
        ' params is declared with one slot and is passed to ConvArrayToParam, which fills it from
        ' ArySearch before execution.
        Dim ds As DataSet

        '項目一覧検索用SQLを生成（条件） 
        Dim sql As String = CreateListDataSQL2(strName, _
                                                  bolDelFlg, _
                                                  strTorokubiST, _
                                                  strTorokubiEN, _
                                                  strKoshinbiST, _
                                                  strKoshinbiEN, _
                                                  strTorokuUser, _
                                                  strKoshinUser, _
                                                  ArySearch,
                                                  clsParam)
        '検索条件をパラメータに保存
        clsParam.ConvArrayToParam(ArySearch, params)
        ' データ取得
        ds = ExecuteDataset(GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer), CommandType.Text, _
                            sql, params)

        'データの有無をチェック
        If IsNothing(ds) = False Then

            ' Same Nothing-and-empty handling as SelectListData, so a filter that matches nothing
            ' returns Nothing.
            If IsNothing(ds.Tables(0)) = False Then

                If ds.Tables(0).Rows.Count <> 0 Then
                    Return ds.Tables(0)
                End If

            End If

        End If

        ' Returned for no DataSet, no table or zero matching rows.
        Return Nothing
    End Function

    ''' <summary>
    ''' 一覧検索用SQL生成（条件指定）
    ''' </summary>
    ''' <returns>一覧検索用SQL</returns>
    Private Function CreateListDataSQL2(ByVal strName As String, _
                                        ByVal bolDelFlg As Boolean, _
                                        ByVal strTorokubiST As String, _
                                        ByVal strTorokubiEN As String, _
                                        ByVal strKoshinbiST As String, _
                                        ByVal strKoshinbiEN As String, _
                                        ByVal strTorokuUser As String, _
                                        ByVal strKoshinUser As String, _
                                        ByRef ArySearch As ArrayList, _
                                        ByRef clsParam As MelleRa.ParamController) As String

        '文字列バッファ生成
        Dim sql As New System.Text.StringBuilder
        ' Alias of sql; every Append below writes into the buffer returned at the end.
        Dim sr As System.Text.StringBuilder = sql

        '一覧検索用SQLを生成（条件） 
        With sr

            ' Columns are named explicitly in the same set that CreateUserDataSQL reads.
            .Append("Select          ")
            .Append(vbCrLf)
            .Append("	NO,          ")
            .Append(vbCrLf)
            .Append("	位置,          ")
            .Append(vbCrLf)
            .Append("	名称,        ")
            .Append(vbCrLf)
            .Append("	削除フラグ,  ")
            .Append(vbCrLf)
            .Append("	登録日,      ")
            .Append(vbCrLf)
            .Append("	登録ユーザ,  ")
            .Append(vbCrLf)
            .Append("	更新日,      ")
            .Append(vbCrLf)
            .Append("	更新ユーザ   ")
            .Append(vbCrLf)
            .Append("From ")
            .Append(vbCrLf)
            .Append("	表紙登録_特記事項06 ")
            .Append(vbCrLf)
            .Append("Where ")
            .Append(vbCrLf)
            ' Every later condition begins with AND, so this first predicate gives them something
            ' to attach to; it also leaves out rows whose NO is an empty string.
            .Append("   (NO <> '')          ")
            .Append(vbCrLf)

            '項目名称
            If strName <> Nothing Then
                ' The If above is false for both Nothing and "", because VB string comparison
                ' treats Nothing as empty. The value is wrapped in %, so LIKE matches it anywhere
                ' in 名称: "abc" becomes "%abc%".
                .Append(" AND ")
                .Append(vbCrLf)
                .Append("	名称 like @strName  ")
                .Append(vbCrLf)
                clsParam.AttachParameter(ArySearch, "@strName", "%" & strName & "%")
            End If

            '削除フラグ
            .Append(" AND ")
            ' Unlike the other filters, this condition is always added, so one call returns either
            ' only flagged rows or only unflagged rows, never both.
            .Append(vbCrLf)
            .Append("  (削除フラグ = @bolDelFlg) ")
            .Append(vbCrLf)
            ' Passed as a Boolean, not text, so it is compared against the 削除フラグ column value
            ' directly.
            clsParam.AttachParameter(ArySearch, "@bolDelFlg", bolDelFlg)

            '登録日
            If strTorokubiST <> Nothing Or strTorokubiEN <> Nothing Then
                ' After the outer If passes, exactly one of the three inner Ifs matches: start
                ' only, end only, or both. The outer AND is therefore always followed by a
                ' condition.
                .Append(" AND ")
                .Append(vbCrLf)
                If strTorokubiST <> Nothing And strTorokubiEN = Nothing Then
                    ' Style 111 converts 登録日 to yyyy/mm/dd text, which drops the time of day. The
                    ' comparison is then between strings, so the input must use the same
                    ' zero-padded yyyy/MM/dd form for text order to follow calendar order.
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) ")
                    .Append(vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)
                End If
                If strTorokubiST = Nothing And strTorokubiEN <> Nothing Then
                    ' Because the time part is removed, <= keeps every row registered on the end
                    ' day itself, whatever its time.
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) ")
                    .Append(vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)
                End If
                If strTorokubiST <> Nothing And strTorokubiEN <> Nothing Then
                    ' Both bounds are inclusive, so a start equal to the end selects that single
                    ' day.
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) ")
                    .Append(vbCrLf)
                    .Append("AND ")
                    .Append(vbCrLf)
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) ")
                    .Append(vbCrLf)
                    ' Both parameters are attached only here, matching the two placeholders
                    ' written just above.
                    clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)
                    clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)
                End If
            End If

            '更新日
            If strKoshinbiST <> Nothing Or strKoshinbiEN <> Nothing Then
                ' Same three-way start, end and both logic as 登録日, applied to 更新日 with its own
                ' parameter names.
                .Append(" AND ")
                .Append(vbCrLf)
                If strKoshinbiST <> Nothing And strKoshinbiEN = Nothing Then
                    ' Same yyyy/mm/dd text comparison as 登録日; the input must be in that
                    ' zero-padded form.
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinbiST) ")
                    .Append(vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strKoshinbiST", strKoshinbiST)
                End If
                If strKoshinbiST = Nothing And strKoshinbiEN <> Nothing Then
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinbiEN) ")
                    .Append(vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strKoshinbiEN", strKoshinbiEN)
                End If
                ' Both bounds are inclusive after the time part is removed.
                If strKoshinbiST <> Nothing And strKoshinbiEN <> Nothing Then
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinbiST) ")
                    .Append(vbCrLf)
                    .Append("AND ")
                    .Append(vbCrLf)
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinbiEN) ")
                    .Append(vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strKoshinbiST", strKoshinbiST)
                    clsParam.AttachParameter(ArySearch, "@strKoshinbiEN", strKoshinbiEN)
                End If
            End If


            '登録ユーザ
            If strTorokuUser <> Nothing Then
                ' Partial match: the user text is wrapped in % on both sides, like 名称 above.
                .Append(" AND ")
                .Append(vbCrLf)
                .Append("	登録ユーザ like @strTorokuUser  ")
                .Append(vbCrLf)
                clsParam.AttachParameter(ArySearch, "@strTorokuUser", "%" & strTorokuUser & "%")

            End If

            '更新ユーザ
            If strKoshinUser <> Nothing Then
                ' Same partial match for 更新ユーザ; Nothing or "" skips the filter.
                .Append(" AND ")
                .Append(vbCrLf)
                .Append("	更新ユーザ like @strKoshinUser  ")
                .Append(vbCrLf)
                clsParam.AttachParameter(ArySearch, "@strKoshinUser", "%" & strKoshinUser & "%")

            End If

            ' Appended after all conditions, so the ordering clause follows any combination of
            ' filters.
            .Append("   ORDER BY       ")
            .Append(vbCrLf)
            .Append("            位置    ")
            .Append(vbCrLf)



        End With

        'SQL文の生成
        Return sql.ToString

    End Function

    ''' <summary>
    ''' ログインユーザ抽出
    ''' </summary>
    ''' <returns>データ取得</returns>
    Public Function SelectUserData(ByVal Meisyo As String) As Entity.entityMast
        ' データ取得
        Dim ds As DataSet
        ' The only input is bound as @Meisyo, matching the placeholder in CreateUserDataSQL.
        Dim param As IDataParameter = CreateHasSettedParameter("@Meisyo", Meisyo)

        ds = ExecuteDataset(GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer), CommandType.Text, _
                            CreateUserDataSQL(), param)

        'データの有無をチェック
        If IsNothing(ds) = False Then

            If IsNothing(ds.Tables(0)) = False Then

                If ds.Tables(0).Rows.Count <> 0 Then
                    ' Only the first row is converted. If several rows share the same 名称, the rest
                    ' are ignored, and which one comes first is not fixed, since the SQL has no
                    ' ORDER BY.
                    Return ConvertDataSetToEntity(ds.Tables(0))
                End If

            End If

        End If

        ' Nothing here means no row has that 名称.
        Return Nothing
    End Function

    ''' <summary>
    ''' データ検索用SQL生成
    ''' </summary>
    ''' <returns>一覧検索用SQL</returns>
    Private Function CreateUserDataSQL() As String

        'バッファの生成
        Dim sql As New System.Text.StringBuilder
        Dim sr As System.Text.StringBuilder = sql

        With sr

            .Append("Select           ")
            .Append(vbCrLf)
            .Append("	NO,           ")
            .Append(vbCrLf)
            .Append("	位置,           ")
            .Append(vbCrLf)
            .Append("	名称,         ")
            .Append(vbCrLf)
            .Append("	削除フラグ,   ")
            .Append(vbCrLf)
            .Append("	登録日,       ")
            .Append(vbCrLf)
            .Append("	登録ユーザ,   ")
            .Append(vbCrLf)
            .Append("	更新日,       ")
            .Append(vbCrLf)
            .Append("	更新ユーザ    ")
            .Append(vbCrLf)
            .Append("From ")
            .Append(vbCrLf)
            ' Qualified with the dbo schema, while the other statements in this class name the
            ' table without a schema.
            .Append("	dbo.表紙登録_特記事項06 ")
            .Append(vbCrLf)
            .Append("Where ")
            .Append(vbCrLf)
            ' Exact equality, unlike the LIKE partial match used by the list filter.
            .Append("	名称 = @Meisyo ")
            .Append(vbCrLf)

        End With

        Return sql.ToString

    End Function

    ''' <summary>
    ''' データセットをエンティティに格納
    ''' </summary>
    Private Function ConvertDataSetToEntity(ByVal dt As DataTable) As Entity.entityMast

        ' A fresh entity is filled from dt.Rows(0). Callers must pass a table with at least one
        ' row, which SelectUserData checks before calling.
        Dim entMast As New Entity.entityMast

        'DataTableのレコード（行）を取得
        Dim dr As DataRow

        With entMast

            'レコードの値をエンティティの内容に格納
            dr = dt.Rows(0)

            ' No, 位置 and 名称 are read with "" as the fallback argument to ConvNullToString.
            .No = ConvNullToString(dr("No"), "")
            .Ichi = ConvNullToString(dr("位置"), "")
            .Meisyo = ConvNullToString(dr("名称"), "")

            '登録日
            If Not IsDBNull(dr("登録日")) Then
                ' Stored as yyyy/MM/dd text. When the column is DBNull, TorokuBi is left at the
                ' entity's initial value.
                .TorokuBi = ConvDateToString(dr("登録日"), "yyyy/MM/dd", Date.MinValue)
            End If

            '更新日
            If Not IsDBNull(dr("更新日")) Then
                ' Same as 登録日: KoshinBi stays untouched when 更新日 is DBNull.
                .KoshinBi = ConvDateToString(dr("更新日"), "yyyy/MM/dd", Date.MinValue)
            End If

            '削除フラグ
            If IsDBNull(dr("削除フラグ")) Then
                .DelFlg = False
            Else
                ' Matches the column value against the text False and True. Only a value matching
                ' False clears the flag; True and anything else set it.
                Select Case dr("削除フラグ")
                    Case "False"
                        .DelFlg = False
                    Case "True"
                        .DelFlg = True
                    Case Else
                        ' Unrecognised values are treated as deleted rather than active.
                        .DelFlg = True
                End Select
            End If

            ' User columns are read with "" as the ConvNullToString fallback, like the text
            ' columns above.
            .TorokuUser = ConvNullToString(dr("登録ユーザ"), "")
            .KoshinUser = ConvNullToString(dr("更新ユーザ"), "")

        End With

        Return entMast
    End Function

    ''' <summary>
    ''' 項目の新規登録
    ''' </summary>
    Public Function Insert(ByVal entity As Entity.entityMast) As Integer

        ' Connection and transaction are kept outside the Try so that Catch and Finally can reach
        ' them.
        Dim con As IDbConnection
        Dim ret As Integer = 0

        ' The connection is still closed here; it is opened inside the Try so that a failed Open
        ' is also handled.
        con = GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)

        Dim tran As IDbTransaction = Nothing

        Try

            ' The connection must be open before BeginTransaction can be called.
            con.Open()
            tran = con.BeginTransaction(IsolationLevel.ReadCommitted)

            ' Delegates to the transaction overload, so the parameter and SQL logic exist in one
            ' place.
            ret = Insert(tran, entity)

            ' Commit happens only after the insert returns without an exception.
            tran.Commit()

        Catch ex As Exception

            ' tran is still Nothing if Open or BeginTransaction failed, so there is nothing to
            ' roll back in that case.
            If IsNothing(tran) = False Then

                tran.Rollback()

            End If

            ' A bare Throw rethrows the original exception with its stack intact after rollback.
            Throw

        Finally

            ' Runs on success and failure alike, disposing the transaction before its connection.
            If IsNothing(tran) = False Then

                tran.Dispose()

            End If

            If IsNothing(con) = False Then

                con.Dispose()

            End If

        End Try

        ' Holds the ExecuteNonQuery result, the affected row count; it stays 0 if an exception
        ' escaped.
        Return ret

    End Function

    ''' <summary>
    ''' 項目の新規登録
    ''' </summary>
    Public Function Insert(ByVal tran As IDbTransaction, ByVal entity As Entity.entityMast) As Integer

        'パラメータ設定
        Dim params(6) As IDataParameter

        ' NO is not among the inserted columns, so entity.No plays no part in an insert.
        params(0) = CreateHasSettedParameter("Ichi", entity.Ichi)
        params(1) = CreateHasSettedParameter("Name", entity.Meisyo)
        params(2) = CreateHasSettedParameter("DelFlg", entity.DelFlg)
        params(3) = CreateHasSettedParameter("TorokuBi", entity.TorokuBi)
        ' When KoshinBi equals Nothing, its type's default, DBNull.Value is sent so 更新日 is stored
        ' as NULL. TorokuBi has no such check and is sent as it is.
        If entity.KoshinBi = Nothing Then
            params(4) = CreateHasSettedParameter("KoshinBi", DBNull.Value)
        Else
            params(4) = CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
        End If
        params(5) = CreateHasSettedParameter("TorokuUser", entity.TorokuUser)
        params(6) = CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

        ' SQL文の生成
        Dim sql As String = CreateInsertSQL()

        ' Runs on the caller's transaction; commit or rollback is the caller's job. The result is
        ' the affected row count.
        Return ExecuteNonQuery(tran, CommandType.Text, sql, params)

    End Function

    ''' <summary>
    ''' 項目新規登録用SQL生成
    ''' </summary>
    ''' <returns>項目新規登録用SQL生成</returns>
    Private Function CreateInsertSQL() As String

        '文字列バッファ生成
        Dim sql As New System.Text.StringBuilder
        Dim sr As System.Text.StringBuilder = sql

        With sr

            ' The column list and the VALUES list are in the same order, and the placeholder names
            ' match the parameter names set in Insert.
            .Append("INSERT INTO 表紙登録_特記事項06 ")
            .Append(vbCrLf)
            .Append("( ")
            .Append(vbCrLf)
            .Append("	位置,               ")
            .Append(vbCrLf)
            .Append("	名称,             ")
            .Append(vbCrLf)
            .Append("	削除フラグ,       ")
            .Append(vbCrLf)
            .Append("	登録日,           ")
            .Append(vbCrLf)
            .Append("	更新日,           ")
            .Append(vbCrLf)
            .Append("	登録ユーザ,       ")
            .Append(vbCrLf)
            .Append("	更新ユーザ        ")
            .Append(vbCrLf)
            .Append(") ")
            .Append(vbCrLf)
            .Append("VALUES ")
            .Append(vbCrLf)
            .Append("( ")
            .Append(vbCrLf)
            .Append("	@Ichi,              ")
            .Append(vbCrLf)
            .Append("	@Name,            ")
            .Append(vbCrLf)
            .Append("	@DelFlg,          ")
            .Append(vbCrLf)
            .Append("	@TorokuBi,        ")
            .Append(vbCrLf)
            .Append("	@KoshinBi,        ")
            .Append(vbCrLf)
            .Append("	@TorokuUser,      ")
            .Append(vbCrLf)
            .Append("	@KoshinUser       ")
            .Append(vbCrLf)
            .Append(") ")
            .Append(vbCrLf)

        End With

        'SQL文の生成 
        Return sql.ToString

    End Function

    ''' <summary>
    ''' 項目の削除
    ''' </summary>
    Public Function Delete(ByVal tran As IDbTransaction, ByVal entity As Entity.entityMast) As Integer

        'パラメータ設定
        Dim params(0) As IDataParameter
        ' Deletes by the primary selector NO; a NO that matches no row deletes nothing.
        params(0) = CreateHasSettedParameter("@No", entity.No)

        'SQL文の生成
        Dim sql As String = CreateDeleteSQL()

        ' The affected row count lets the caller tell whether a row was removed (0 means none).
        Return ExecuteNonQuery(tran, CommandType.Text, sql, params)

    End Function

    ''' <summary>
    ''' 項目の削除
    ''' </summary>
    ''' <returns>項目の削除用SQL生成</returns>
    Private Function CreateDeleteSQL() As String

        '文字列バッファ生成
        Dim sql As New System.Text.StringBuilder
        Dim sr As System.Text.StringBuilder = sql

        With sr

            .Append("DELETE FROM 表紙登録_特記事項06 ")
            .Append(vbCrLf)
            .Append("WHERE ")
            .Append(vbCrLf)
            ' Matches a single NO value, bound as @No.
            .Append("	NO = @No ")
            .Append(vbCrLf)

        End With

        'SQL文の生成
        Return sql.ToString

    End Function

    ''' <summary>
    ''' 項目の削除（位置で削除）
    ''' </summary>
    Public Function Delete2(ByVal tran As IDbTransaction, ByVal entity As Entity.entityMast) As Integer

        'パラメータ設定
        Dim params(0) As IDataParameter
        ' Deletes by 位置 instead of NO, so every row sharing that 位置 is removed.
        params(0) = CreateHasSettedParameter("@Ichi", entity.Ichi)

        'SQL文の生成
        Dim sql As String = CreateDeleteSQL2()

        ' Returns how many rows were removed, which can be more than one here.
        Return ExecuteNonQuery(tran, CommandType.Text, sql, params)

    End Function
    ''' <summary>
    ''' 項目の削除（位置で削除）
    ''' </summary>
    ''' <returns>項目の削除用SQL生成</returns>
    Private Function CreateDeleteSQL2() As String

        '文字列バッファ生成
        Dim sql As New System.Text.StringBuilder
        Dim sr As System.Text.StringBuilder = sql

        With sr

            .Append("DELETE FROM 表紙登録_特記事項06 ")
            .Append(vbCrLf)
            .Append("WHERE ")
            .Append(vbCrLf)
            ' Matches on 位置, bound as @Ichi.
            .Append("	位置 = @Ichi ")
            .Append(vbCrLf)

        End With

        'SQL文の生成
        Return sql.ToString

    End Function
    ''' <summary>
    ''' 項目の更新
    ''' </summary>
    Public Function Update(ByVal entity As Entity.entityMast) As Integer

        ' Same self-contained transaction pattern as Insert: open, begin ReadCommitted, delegate,
        ' commit, or roll back and rethrow.
        Dim con As IDbConnection
        Dim ret As Integer = 0

        con = GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)

        Dim tran As IDbTransaction = Nothing

        Try

            con.Open()
            ' The update runs in its own transaction, so it commits or rolls back on its own.
            tran = con.BeginTransaction(IsolationLevel.ReadCommitted)

            ' Delegates to the transaction overload, which holds the parameters and SQL.
            ret = Update(tran, entity)

            tran.Commit()

        Catch ex As Exception

            If IsNothing(tran) = False Then

                tran.Rollback()

            End If

            ' Rethrows after rollback so the caller sees the original error.
            Throw

        Finally

            ' Disposes the transaction and then the connection on both success and failure.
            If IsNothing(tran) = False Then

                tran.Dispose()

            End If

            If IsNothing(con) = False Then

                con.Dispose()

            End If

        End Try

        ' Returns the affected row count; 0 means no row had that NO.
        Return ret

    End Function

    ''' <summary>
    ''' 項目の更新
    ''' </summary>
    Public Function Update(ByVal tran As IDbTransaction, ByVal entity As Entity.entityMast) As Integer
        'パラメータ設定

        Dim params(5) As IDataParameter
        ' TorokuBi and TorokuUser are not sent, so an update leaves the registration date and user
        ' as they were.
        params(0) = CreateHasSettedParameter("No", entity.No)
        params(1) = CreateHasSettedParameter("Ichi", entity.Ichi)
        params(2) = CreateHasSettedParameter("Name", entity.Meisyo)
        params(3) = CreateHasSettedParameter("DelFlg", entity.DelFlg)
        ' Same rule as Insert: a KoshinBi equal to Nothing is written as NULL.
        If entity.KoshinBi = Nothing Then
            params(4) = CreateHasSettedParameter("KoshinBi", DBNull.Value)
        Else
            params(4) = CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
        End If
        params(5) = CreateHasSettedParameter("KoshinUser", entity.KoshinUser)


        'SQL文の生成
        Dim sql As String = CreateUpdateSQL()

        ' Runs on the caller's transaction and returns the affected row count.
        Return ExecuteNonQuery(tran, CommandType.Text, sql, params)
    End Function

    ''' <summary>
    ''' 項目更新用SQL生成
    ''' </summary>
    ''' <returns>項目更新用SQL</returns>
    Private Function CreateUpdateSQL() As String

        '文字列バッファ生成
        Dim sql As New System.Text.StringBuilder
        Dim sr As System.Text.StringBuilder = sql

        With sr

            .Append("UPDATE 表紙登録_特記事項06           ")
            .Append(vbCrLf)
            .Append("SET ")
            .Append(vbCrLf)
            ' Every listed column is overwritten, so the entity must carry current values for 位置,
            ' 名称 and 削除フラグ even when only one of them changes.
            .Append("	位置          = @Ichi,            ")
            .Append(vbCrLf)
            .Append("	名称          = @Name,          ")
            .Append(vbCrLf)
            .Append("	削除フラグ    = @DelFlg,        ")
            .Append(vbCrLf)
            .Append("	更新日        = @KoshinBi,      ")
            .Append(vbCrLf)
            .Append("	更新ユーザ    = @KoshinUser     ")
            .Append(vbCrLf)
            .Append("WHERE ")
            .Append(vbCrLf)
            ' The row is chosen by NO, which is not itself updated.
            .Append("	NO     = @No                   ")
            .Append(vbCrLf)

        End With

        'SQL文の生成 
        Return sql.ToString

    End Function

    ''' <summary>
    ''' 名称の取得
    ''' </summary>
    Public Function GetName(ByVal No As String) As String
        ' パラメータ配列の準備
        Dim params(0) As IDataParameter
        ' The single input is bound as @No for CreateGetNameSQL.
        params(0) = CreateHasSettedParameter("@No", No)

        Dim Meisyo As String
        ' ExecuteScalar yields the first column of the first row. That value is passed through
        ' ConvNullToString with "" as the fallback, which is the only handling for a NO with no
        ' row.
        Meisyo = ConvNullToString(ExecuteScalar(GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer), _
                                                 CommandType.Text, _
                                                 CreateGetNameSQL(), _
                                                 params), "")

        ' Returns the converted scalar text.
        Return Meisyo
    End Function

    ''' <summary>
    ''' 名称取得用SQL生成
    ''' </summary>
    ''' <returns>名称取得用SQL文文字列</returns>
    Private Function CreateGetNameSQL() As String

        '文字列バッファ生成
        Dim sql As New System.Text.StringBuilder
        Dim sr As System.Text.StringBuilder = sql

        With sr

            ' The selected column is NO itself, so a match returns the same value that was looked
            ' up.
            .Append("SELECT NO FROM 表紙登録_特記事項06 ")
            .Append(vbCrLf)
            .Append("WHERE ")
            .Append(vbCrLf)
            .Append("	NO = @No ")
            .Append(vbCrLf)

        End With

        ' The WHERE clause filters on @No, the one parameter GetName supplies.
        Return sql.ToString

    End Function

End Class
End Namespace
