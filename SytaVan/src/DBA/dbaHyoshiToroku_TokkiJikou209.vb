' Reads and writes the 表紙登録_特記事項209 table. Each public method gets its SQL text from a private
' Create…SQL function and runs it through Helper. Reads come in four forms: the full list, a
' filtered search, one row by 名称 turned into an entityMast, and a scalar lookup by NO. Insert and
' Update each have two overloads: one opens a connection and its own ReadCommitted transaction,
' then calls the overload that works on a caller's transaction. Deletes are only offered on a
' caller's transaction. Every method except the search uses the connection "1"/"外堀".
Imports MelleRa

Imports MelleRa.DBA

Imports SytaVan.Entity

Imports EvmeFen

Imports System.Text
Namespace DBA
''' <summary>
''' Query methods return Nothing, not an empty table, when there are no rows. Write methods return
''' the affected row count reported by Helper.ExecuteNonQuery.
''' </summary>
Public Class dbaHyoshiToroku_TokkiJikou209
    Inherits DataAccessBase

    ''' <summary>
    ''' マスタデータの取得
    ''' </summary>
    ''' <returns>フィードバックデータ</returns>
    ''' <remarks></remarks>
    Public Function SelectListData() As DataTable

        'SQL作成
        Dim strSQL As String = CreateListDataSQL()

        ' The SQL has no variable parts, so no parameters are passed.
        Dim ds As DataSet = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀"), CommandType.Text, strSQL)

        'データなし
        If IsNothing(ds) = True OrElse IsNothing(ds.Tables(0)) = True OrElse (ds.Tables(0).Rows.Count = 0) Then
            ' An empty result gives Nothing rather than a zero-row table, so callers must test for
            ' Nothing before reading rows.
            Return Nothing
        End If

        '取得結果返却
        Return ds.Tables(0)

    End Function

    ''' <summary>
    ''' フィードバックデータの取得
    ''' </summary>
    ''' <returns>フィードバックデータ</returns>
    ''' <remarks></remarks>
    Private Function CreateListDataSQL() As String

        'オーナーリスト特記事項
        Dim sbSQL As New StringBuilder

        With sbSQL

            ' Select * returns whatever columns the table defines, so the shape of the returned
            ' DataTable follows the table and not this code.
            .Append("Select " & vbCrLf)
            .Append("	*    " & vbCrLf)
            .Append("From " & vbCrLf)
            .Append("	表紙登録_特記事項209 " & vbCrLf)
            .Append("Order By " & vbCrLf)
            ' Rows come back in 位置 order, the same order used by the search below.
            .Append("	位置 " & vbCrLf)

        End With

        Return sbSQL.ToString()

    End Function
    ''' <summary>
    ''' 検索用マスタデータの取得
    ''' </summary>
    ''' <returns>フィードバックデータ</returns>
    ''' <remarks></remarks>
    Public Function SelectListData2(ByVal strName As String, _
                                    ByVal bolDelFlg As Boolean, _
                                    ByVal strTorokubiST As String, _
                                    ByVal strTorokubiEN As String, _
                                    ByVal strKoshinbiST As String, _
                                    ByVal strKoshinbiEN As String, _
                                    ByVal strTorokuUser As String, _
                                           strKoshinUser As String) As DataTable

        ' ArySearch starts empty. CreateListDataSQL2 fills it with one name/value entry for each
        ' placeholder it writes into the SQL, so the two must be built together.
        Dim ArySearch As New ArrayList

        '' パラメータ制限対応(2100を超えるINの制限)
        Dim clsParam As New ParamController

        'SQL作成
        Dim strSQL As String = CreateListDataSQL2(strName, _
                                                  bolDelFlg, _
                                                  strTorokubiST, _
                                                  strTorokubiEN, _
                                                  strKoshinbiST, _
                                                  strKoshinbiEN, _
                                                  strTorokuUser, _
                                                  strKoshinUser, _
                                                  ArySearch, clsParam)

        ' The array starts with one slot. Turning the collected ArySearch entries into real
        ' parameters is left to ConvArrayToParam.
        Dim pms(0) As IDataParameter             '抽出項目分の配列を用意                                        

        clsParam.ConvArrayToParam(ArySearch, pms)   '検索条件の各項目をパラメータへ変換

        ' Unlike the other methods here, this call uses GetConnection() with no arguments.
        Dim ds As DataSet = Helper.ExecuteDataset(Helper.GetConnection(), CommandType.Text, strSQL, pms)

        'データなし
        If IsNothing(ds) = True OrElse IsNothing(ds.Tables(0)) = True OrElse (ds.Tables(0).Rows.Count = 0) Then
            Return Nothing
        End If

        '取得結果返却
        Return ds.Tables(0)

    End Function

    ''' <summary>
    ''' 検索時フィードバックデータの取得
    ''' </summary>
    ''' <returns>フィードバックデータ</returns>
    ''' <remarks></remarks>
    Private Function CreateListDataSQL2(ByVal strName As String, _
                                        ByVal bolDelFlg As Boolean, _
                                        ByVal strTorokubiST As String, _
                                        ByVal strTorokubiEN As String, _
                                        ByVal strKoshinbiST As String, _
                                        ByVal strKoshinbiEN As String, _
                                        ByVal strTorokuUser As String, _
                                               strKoshinUser As String, _
                                        ByRef ArySearch As ArrayList, _
                                        ByRef clsParam As ParamController _
                                        ) As String

        'オーナーリスト特記事項
        Dim sbSQL As New StringBuilder

        ' The WHERE clause is built step by step, and each optional condition is added only with
        ' its matching parameter.
        With sbSQL
            .Append("Select          " & vbCrLf)
            .Append("	NO,          " & vbCrLf)
            .Append("	位置,          " & vbCrLf)
            .Append("	名称,        " & vbCrLf)
            .Append("	削除フラグ,  " & vbCrLf)
            .Append("	登録日,      " & vbCrLf)
            .Append("	登録ユーザ,  " & vbCrLf)
            .Append("	更新日,      " & vbCrLf)
            .Append("	更新ユーザ   " & vbCrLf)

            .Append("From " & vbCrLf)
            .Append("	表紙登録_特記事項209 " & vbCrLf)
            .Append("Where " & vbCrLf)

            ' This always-present first condition lets every later filter begin with AND,
            ' whichever filters are given.
            .Append("   (NO <> '')          " & vbCrLf)

            ' 名称
            If strName <> Nothing Then
                ' In VB, a String compared with <> Nothing treats "" the same as Nothing, so an
                ' empty name adds no filter. Otherwise the value is wrapped for a partial match:
                ' "abc" is sent as "%abc%".
                .Append(" AND " & vbCrLf)
                .Append("	名称 like @strName  " & vbCrLf)
                clsParam.AttachParameter(ArySearch, "@strName", "%" & strName & "%")

            End If
            .Append(" AND " & vbCrLf)
            ' The delete flag is always filtered, so one search returns either flagged rows or
            ' unflagged rows, never both.
            .Append("  (削除フラグ = @bolDelFlg) " & vbCrLf)
            clsParam.AttachParameter(ArySearch, "@bolDelFlg", bolDelFlg)

            ' 登録日（開始または終了の存在）
            If strTorokubiST Is Nothing = False Or strTorokubiEN Is Nothing = False Then


                ' These checks use Is Nothing, so an empty string counts as a given bound, unlike
                ' the <> Nothing test used for names. An empty start with no end still adds a 登録日
                ' condition.
                .Append(" AND " & vbCrLf)

                ' Exactly one of the three inner branches runs: start only, end only, or both. The
                ' outer If rules out the case where neither is given.
                If strTorokubiST Is Nothing = False And strTorokubiEN Is Nothing = True Then
                    ' CONVERT style 111 turns the date into slash-separated year/month/day text,
                    ' so this is a string comparison. The time of day is dropped, and the
                    ' parameter must be in the same zero-padded yyyy/MM/dd form to compare
                    ' correctly.
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)

                End If


                If strTorokubiST Is Nothing = True And strTorokubiEN Is Nothing = False Then
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)

                End If

                ' With both bounds, the range includes both end days, because the time part was
                ' removed before the comparison.
                If strTorokubiST Is Nothing = False And strTorokubiEN Is Nothing = False Then
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) " & vbCrLf)
                    .Append("AND " & vbCrLf)
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)
                    clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)

                End If

            End If

            ' 更新日（開始または終了の存在）
            If strKoshinbiST Is Nothing = False Or strKoshinbiEN Is Nothing = False Then

                ' Same three-way logic as 登録日, applied to 更新日 with its own pair of parameters.
                .Append(" AND " & vbCrLf)

                If strKoshinbiST Is Nothing = False And strKoshinbiEN Is Nothing = True Then
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinbiST) " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strKoshinbiST", strKoshinbiST)

                End If


                If strKoshinbiST Is Nothing = True And strKoshinbiEN Is Nothing = False Then
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinbiEN) " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strKoshinbiEN", strKoshinbiEN)

                End If

                If strKoshinbiST Is Nothing = False And strKoshinbiEN Is Nothing = False Then
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinbiST) " & vbCrLf)
                    .Append("AND " & vbCrLf)
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinbiEN) " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strKoshinbiST", strKoshinbiST)
                    clsParam.AttachParameter(ArySearch, "@strKoshinbiEN", strKoshinbiEN)

                End If


            End If
            ' 登録ユーザ 
            If strTorokuUser <> Nothing Then
                ' Like 名称, an empty or Nothing user adds no filter, and the value is matched
                ' anywhere in the column.
                .Append(" AND " & vbCrLf)
                .Append("	登録ユーザ like @strTorokuUser  " & vbCrLf)
                clsParam.AttachParameter(ArySearch, "@strTorokuUser", "%" & strTorokuUser & "%")

            End If

            ' 更新ユーザ 
            If strKoshinUser <> Nothing Then
                .Append(" AND " & vbCrLf)
                .Append("	更新ユーザ like @strKoshinUser  " & vbCrLf)
                clsParam.AttachParameter(ArySearch, "@strKoshinUser", "%" & strKoshinUser & "%")

            End If

            ' ORDER BY comes after every optional filter, so it must stay the last thing appended.
            .Append("   ORDER BY       " & vbCrLf)
            .Append("            位置    " & vbCrLf)
        End With

        Return sbSQL.ToString()

    End Function

    ''' <summary>
    ''' マスタデータの取得
    ''' </summary>
    ''' <param name="Meisyo">名称</param>
    ''' <returns>ユーザーデータ</returns>
    ''' <remarks></remarks>
    Public Function SelectUserData(ByVal Meisyo As String) As entityMast

        '抽出条件をセット
        Dim pmsKey As IDataParameter = Helper.CreateHasSettedParameter("@Meisyo", Meisyo)

        ' The lookup matches 名称 exactly, not with LIKE. No delete-flag condition is applied, so
        ' flagged rows are found too.
        Dim ds As DataSet = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀"), _
                                                  CommandType.Text, _
                                                  CreateUserDataSQL(), _
                                                  New IDataParameter() {pmsKey})

        'データなし
        If IsNothing(ds) = True OrElse IsNothing(ds.Tables(0)) = True OrElse (ds.Tables(0).Rows.Count = 0) Then

            Return Nothing

        End If

        '取得結果返却
        Return ConvertDataSetToEntity(ds.Tables(0))

    End Function

    ''' <summary>
    ''' データ取得SQL
    ''' </summary>
    ''' <returns>SQL</returns>
    ''' <remarks></remarks>
    Private Function CreateUserDataSQL() As String

        Dim sbSQL As New StringBuilder

        With sbSQL

            .Append("Select           " & vbCrLf)
            .Append("	NO,           " & vbCrLf)
            .Append("	位置,           " & vbCrLf)
            .Append("	名称,         " & vbCrLf)
            .Append("	削除フラグ,   " & vbCrLf)
            .Append("	登録日,       " & vbCrLf)
            .Append("	登録ユーザ,   " & vbCrLf)
            .Append("	更新日,       " & vbCrLf)
            .Append("	更新ユーザ    " & vbCrLf)
            .Append("From " & vbCrLf)
            ' This query names the table with the dbo schema, while the other statements use the
            ' bare table name.
            .Append("	dbo.表紙登録_特記事項209 " & vbCrLf)
            .Append("Where " & vbCrLf)
            .Append("	名称 = @Meisyo " & vbCrLf)

        End With

        Return sbSQL.ToString()

    End Function

    ''' <summary>
    ''' DataSetからエンティティへ変換
    ''' </summary>
    ''' <param name="dt">DataTable</param>
    ''' <returns>entity</returns>
    ''' <remarks></remarks>
    Private Function ConvertDataSetToEntity(ByVal dt As DataTable) As entityMast

        'エンティティのインスタンス化
        Dim ent As New entityMast
        Dim dr As DataRow

        With ent

            ' Only the first row is mapped. If several rows share the same 名称, the rest are
            ' ignored, and which one comes first is not set by the SQL.
            dr = dt.Rows(0)

            ' The column is read as "No" while the SQL selects NO. DataRow lookup by name succeeds
            ' here because it ignores case when no two columns clash.
            .No = Converter.ConvNullToString(dr.Item("No"))
            .Ichi = Converter.ConvNullToString(dr.Item("位置"))
            .Meisyo = Converter.ConvNullToString(dr.Item("名称"))
            If (Not IsDBNull(dr.Item("登録日"))) Then
                ' Formatting the date to yyyy/MM/dd and parsing it back drops the time of day. A
                ' null date leaves TorokuBi at its default value.
                .TorokuBi = CDate(Converter.ConvDateToString(CDate(dr.Item("登録日")), "yyyy/MM/dd"))
            End If

            If (Not IsDBNull(dr.Item("更新日"))) Then
                ' KoshinBi stays at its default when the column is null. Insert and Update check
                ' for that default and write NULL back.
                .KoshinBi = CDate(Converter.ConvDateToString(CDate(dr.Item("更新日")), "yyyy/MM/dd"))
            End If

            ' A null flag maps to 0, a value matching "False" maps to 0, and every other value,
            ' including "True", maps to 1.
            If IsDBNull(dr.Item("削除フラグ")) Then
                .DelFlg = 0
            Else
                Select Case dr.Item("削除フラグ")
                    Case "False"
                        .DelFlg = 0
                    Case "True"
                        .DelFlg = 1
                    Case Else
                        .DelFlg = 1
                End Select
            End If

            .TorokuUser = Converter.ConvNullToString(dr.Item("登録ユーザ"))
            .KoshinUser = Converter.ConvNullToString(dr.Item("更新ユーザ"))

        End With

        Return ent

    End Function

    ''' <summary>
    ''' 表紙マスタへのデータ追加処理
    ''' </summary>
    ''' <param name="entity">エンティティ</param>
    ''' <returns>処理件数</returns>
    ''' <remarks></remarks>
    Public Function Insert(ByVal entity As entityMast) As Integer

        'トランザクション開始
        Dim intResult As Integer = 0
        ' The connection is created before the Try but opened inside it, so the Finally block
        ' disposes of it even when Open fails.
        Dim cn As IDbConnection = Helper.GetConnection("1", "外堀")

        Dim tran As IDbTransaction = Nothing

        Try

            cn.Open()

            ' The transaction starts only after Open succeeds. If Open throws, tran is still
            ' Nothing, and the Catch and Finally blocks skip it.
            tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            ' Delegating to the transaction overload lets other callers put this insert into a
            ' larger unit of work with their own commit.
            intResult = Me.Insert(tran, entity)

            tran.Commit()

        Catch ex As Exception

            ' The rollback runs only if a transaction exists. The bare Throw then re-raises the
            ' original exception unchanged, so the caller sees the real failure.
            If IsNothing(tran) = False Then tran.Rollback()
            Throw

        Finally

            ' The transaction is disposed before the connection that owns it.
            If IsNothing(tran) = False Then tran.Dispose()
            If IsNothing(cn) = False Then cn.Dispose()

        End Try

        Return intResult

    End Function


    ''' <summary>
    ''' 表紙マスタへのデータ追加処理()
    ''' </summary>
    ''' <param name="tran">トランザクション</param>
    ''' <param name="entity">エンティティ</param>
    ''' <returns>処理件数</returns>
    ''' <remarks></remarks>
    Public Function Insert(ByVal tran As IDbTransaction, ByVal entity As entityMast) As Integer

        'パラメータ配列の作成(パラメータは共通項目+各テーブル項目)
        Dim params As IDataParameter() = {Helper.CreateHasSettedParameter("Ichi", entity.Ichi), _
                                          Helper.CreateHasSettedParameter("Name", entity.Meisyo), _
                                          Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg), _
                                          Helper.CreateHasSettedParameter("TorokuBi", entity.TorokuBi), _
                                          If(entity.KoshinBi = Nothing, Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value), Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)), _
                                          Helper.CreateHasSettedParameter("TorokuUser", entity.TorokuUser), _
                                          Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)}

        'INSERT実行
        Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateInsertSQL(), params)

    End Function

    ''' <summary>
    ''' 表紙登録_特記事項209テーブルのInsert用SQL作成処理
    ''' </summary>
    ''' <returns>SQL</returns>
    ''' <remarks></remarks>
    Private Function CreateInsertSQL() As String

        Dim sbSQL As New StringBuilder

        With sbSQL

            ' NO is not in the column list, so the insert gives it no value. Columns and VALUES
            ' placeholders pair up by position, so reordering one list means reordering the other.
            .Append("INSERT INTO 表紙登録_特記事項209 " & vbCrLf)
            .Append("( " & vbCrLf)
            .Append("	位置,               " & vbCrLf)
            .Append("	名称,             " & vbCrLf)
            .Append("	削除フラグ,       " & vbCrLf)
            .Append("	登録日,           " & vbCrLf)
            .Append("	更新日,           " & vbCrLf)
            .Append("	登録ユーザ,       " & vbCrLf)
            .Append("	更新ユーザ        " & vbCrLf)
            .Append(") " & vbCrLf)
            .Append("VALUES " & vbCrLf)
            .Append("( " & vbCrLf)
            .Append("	@Ichi,              " & vbCrLf)
            .Append("	@Name,            " & vbCrLf)
            .Append("	@DelFlg,          " & vbCrLf)
            .Append("	@TorokuBi,        " & vbCrLf)
            ' @KoshinBi is DBNull when the entity's update date is the Date default, so an unset
            ' update date is stored as NULL rather than as that default.
            .Append("	@KoshinBi,        " & vbCrLf)
            .Append("	@TorokuUser,      " & vbCrLf)
            .Append("	@KoshinUser       " & vbCrLf)
            .Append(") " & vbCrLf)

        End With

        Return sbSQL.ToString()

    End Function

    ''' <summary>
    ''' 削除処理
    ''' </summary>
    ''' <param name="tran">トランザクション</param>
    ''' <param name="entity">エンティティクラス</param>
    ''' <returns>削除件数</returns>
    ''' <remarks></remarks>
    Public Function Delete(ByVal tran As IDbTransaction, ByVal entity As entityMast) As Integer

        'パラメータ配列の作成(パラメータは共通項目+各テーブル項目)
        Dim params As IDataParameter() = {Helper.CreateHasSettedParameter("@No", entity.No)}

        'DELETE実行
        Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL(), params)

    End Function

    ''' <summary>
    ''' 削除SQLの作成
    ''' </summary>
    ''' <returns>SQL</returns>
    ''' <remarks></remarks>
    Private Function CreateDeleteSQL() As String

        Dim sbSQL As New StringBuilder

        With sbSQL

            ' This removes the row matching NO and returns the count. It never commits; the
            ' caller's transaction decides whether the delete is kept.
            .Append("DELETE FROM 表紙登録_特記事項209 " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	NO = @No " & vbCrLf)

        End With

        Return sbSQL.ToString()

    End Function
    ''' <summary>
    ''' Delete2 removes every row whose 位置 equals the entity's Ichi. Unlike Delete, it is not tied
    ''' to a single NO, so the count can be more than one.
    ''' </summary>
    Public Function Delete2(ByVal tran As IDbTransaction, ByVal entity As entityMast) As Integer

        'パラメータ配列の作成(パラメータは共通項目+各テーブル項目)
        Dim params As IDataParameter() = {Helper.CreateHasSettedParameter("@Ichi", entity.Ichi)}

        'DELETE実行
        Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL2(), params)

    End Function
    Private Function CreateDeleteSQL2() As String

        Dim sbSQL As New StringBuilder

        With sbSQL

            .Append("DELETE FROM 表紙登録_特記事項209 " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            ' The match is on position alone, with no NO or delete-flag condition.
            .Append("	位置 = @Ichi " & vbCrLf)

        End With

        Return sbSQL.ToString()

    End Function
    ''' <summary>
    ''' マスタデータの更新
    ''' </summary>
    ''' <param name="entity">エンティティクラス</param>
    ''' <returns>更新件数</returns>
    ''' <remarks></remarks>
    Public Function Update(ByVal entity As entityMast) As Integer

        '更新
        Dim intResult As Integer = 0
        ' Same open, begin, delegate, commit pattern as Insert, with rollback and a rethrow on any
        ' failure.
        Dim cn As IDbConnection = Helper.GetConnection("1", "外堀")
        Dim tran As IDbTransaction = Nothing

        Try

            cn.Open()
            tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            '戻り値に書き換え件数を取得
            intResult = Me.Update(tran, entity)

            ' Commit is reached only if the inner Update returned without throwing. A row count of
            ' 0 is still committed.
            tran.Commit()

        Catch ex As Exception

            If IsNothing(tran) = False Then tran.Rollback()
            Throw

        Finally

            If IsNothing(tran) = False Then tran.Dispose()
            If IsNothing(cn) = False Then cn.Dispose()

        End Try

        Return intResult

    End Function

    ''' <summary>
    ''' マスタデータの更新
    ''' </summary>
    ''' <param name="tran">トランザクション</param>
    ''' <param name="entity">エンティティクラス</param>
    ''' <returns>更新件数</returns>
    ''' <remarks></remarks>
    Public Function Update(ByVal tran As IDbTransaction, ByVal entity As entityMast) As Integer

        'パラメータ配列の作成(パラメータは共通項目+各テーブル項目)

        '' '   Null日付があるため，個別に設定
        Dim params As IDataParameter()
        ' A Date compared with = Nothing is true for the default value, so an unset update date is
        ' sent as DBNull. The two branches differ only in that parameter.
        If entity.KoshinBi = Nothing Then
            params = {Helper.CreateHasSettedParameter("No", entity.No), _
                      Helper.CreateHasSettedParameter("Ichi", entity.Ichi), _
                      Helper.CreateHasSettedParameter("Name", entity.Meisyo), _
                      Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg), _
                      Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value), _
                      Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)}

        Else
            params = {Helper.CreateHasSettedParameter("No", entity.No), _
                      Helper.CreateHasSettedParameter("Ichi", entity.Ichi), _
                      Helper.CreateHasSettedParameter("Name", entity.Meisyo), _
                      Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg), _
                      Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi), _
                      Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)}

        End If


        ' The SQL never sets 登録日 or 登録ユーザ, so an update keeps the original registration values
        ' whatever the entity holds.
        Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL(), params)

    End Function

    ''' <summary>
    ''' 表紙登録_特記事項209テーブルのUpdate用SQL作成処理
    ''' </summary>
    ''' <returns>SQL</returns>
    ''' <remarks></remarks>
    Private Function CreateUpdateSQL() As String

        Dim sbSQL As New StringBuilder

        With sbSQL

            .Append("UPDATE 表紙登録_特記事項209           " & vbCrLf)
            .Append("SET " & vbCrLf)
            .Append("	位置          = @Ichi,            " & vbCrLf)
            .Append("	名称          = @Name,          " & vbCrLf)
            .Append("	削除フラグ    = @DelFlg,        " & vbCrLf)
            .Append("	更新日        = @KoshinBi,      " & vbCrLf)
            .Append("	更新ユーザ    = @KoshinUser     " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            ' Rows are matched by NO, so an entity whose NO matches no row updates nothing and the
            ' method returns 0.
            .Append("	NO     = @No                   " & vbCrLf)


        End With

        Return sbSQL.ToString()

    End Function

    ''' <summary>
    ''' NOの取得
    ''' </summary>
    ''' <param name="No">NO</param>
    ''' <returns>NO 無ければ空文字</returns>
    ''' <remarks></remarks>
    Public Function GetName(ByVal No As String) As String

        ' Despite its name, GetName selects NO itself, so in effect it checks whether that NO
        ' exists.
        Dim params As IDataParameter() = {Helper.CreateHasSettedParameter("@No", No)}

        ' ExecuteScalar returns the first column of the first row, or a null value when nothing
        ' matches. ConvNullToString turns that into the string returned to the caller.
        Dim intResult As String = Converter.ConvNullToString((Helper.ExecuteScalar(Helper.GetConnection("1", "外堀"), _
                                                                   CommandType.Text, _
                                                                   CreateGetNameSQL(), _
                                                                   params)))

        Return intResult

    End Function

    ''' <summary>
    ''' Noの存在チェックSQL作成
    ''' </summary>
    ''' <returns>SQL</returns>
    ''' <remarks></remarks>
    Private Function CreateGetNameSQL() As String

        Dim sbSQL As New StringBuilder

        With sbSQL
            ' NO is both the column selected and the filter, so the result is either the same NO
            ' that was passed in or no value.
            .Append("SELECT NO FROM 表紙登録_特記事項209 " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	NO = @No " & vbCrLf)
        End With

        Return sbSQL.ToString()

    End Function

End Class
End Namespace
