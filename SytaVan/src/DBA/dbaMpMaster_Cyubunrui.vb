' Reads and writes the 中分類名マスタ table over the Helper connection for MPマスタ. Each statement is built
' as text by a private Create…SQL function, and most run with parameters. The select methods
' return the first result table, or Nothing when it has no rows, and SelectUserData maps the first
' matching row into an entityMast through ConvertDataSetToEntity. SelectListData2 builds its WHERE
' clause from optional filters and collects their parameters in an ArrayList that is converted
' only after the SQL text exists. Insert and Update each open their own ReadCommitted transaction
' and delegate to an overload taking an IDbTransaction, which the Delete methods also require, so
' several writes can share one commit or rollback.
Imports System.Data.SqlClient
Imports System.Text
Imports MelleRa
Imports MelleRa.DBA
Imports EvmeFen
Imports MelleRa.DBA.DbCommon

Namespace DBA
    '
    ' 中分類名マスタ テーブルのアクセスクラス
    '
    Public Class dbaMpMaster_Cyubunrui
        Inherits DataAccessBase
        '
        ' 該当データの取得
        '
        Public Function SelectListData() As DataTable
            ' データを取得するSQL作成
            Dim sqlStr As String = Me.CreateListDataSQL
            ' データの取得
            Dim ds As DataSet = Helper.ExecuteDataset(Helper.GetConnection("1", "MPマスタ", "", ConnectionType.SqlServer), _
                                                      CommandType.Text, sqlStr)
            ' A query with no rows yields Nothing rather than an empty table, so callers must test
            ' for Nothing before reading rows.
            If (IsNothing(ds) = False) Then
                If (IsNothing(ds.Tables(0)) = False) Then
                    If (ds.Tables(0).Rows.Count <> 0) Then
                        Return ds.Tables(0)
                    End If
                End If
            End If
            Return Nothing
        End Function

        '
        ' 取得SQL
        ' 一覧の取得
        '
        Private Function CreateListDataSQL() As String
            Dim sqlStr As New StringBuilder
            With sqlStr
                ' Selects every column of every row, so the column set follows the table
                ' definition, and the rows come back ordered by 位置.
                .Append("Select " & ControlChars.CrLf)
                .Append("	*    " & ControlChars.CrLf)
                .Append("From " & ControlChars.CrLf)
                .Append("	中分類名マスタ " & ControlChars.CrLf)
                .Append("Order By " & ControlChars.CrLf)
                .Append("	位置 " & ControlChars.CrLf)
            End With
            Return sqlStr.ToString
        End Function

        '
        ' 該当データの取得   戻り値 DataTable
        '
        Public Function SelectListData2(ByVal strName As String, ByVal bolDelFlg As Boolean, _
                                        ByVal strTorokubiST As String, _
                                        ByVal strTorokubiEN As String, _
                                        ByVal strKoshinbiST As String, _
                                        ByVal strKoshinbiEN As String, _
                                        ByVal strTorokuUser As String, _
                                        ByVal strKoshinUser As String) _
                                        As DataTable
            'パラメータ配列
            Dim ArySearch As ArrayList = New ArrayList
            ' clsParam and ArySearch go to CreateListDataSQL2, which adds one entry for each
            ' placeholder it writes. params starts as a one-element array and is handed to
            ' ConvArrayToParam only after the SQL text is built, so that order must be kept.
            Dim clsParam As ParamController = New ParamController
            Dim params As IDataParameter() = New IDataParameter(0) {}


            ' データを取得するSQL作成
            Dim sqlStr As String = Me.CreateListDataSQL2(strName, bolDelFlg, _
                                                         strTorokubiST, strTorokubiEN, _
                                                         strKoshinbiST, strKoshinbiEN, _
                                                         strTorokuUser, strKoshinUser, _
                                                         ArySearch, clsParam)

            'ArrayListをIDataParameter配列にコンバート
            clsParam.ConvArrayToParam(ArySearch, params)

            'SQL実行
            Dim ds As DataSet = Helper.ExecuteDataset(Helper.GetConnection("1", "MPマスタ", "", ConnectionType.SqlServer), _
                                                      CommandType.Text, sqlStr, params)

            ' As in SelectListData, no match gives Nothing rather than an empty table.
            If (IsNothing(ds) = False) Then
                If (IsNothing(ds.Tables(0)) = False) Then
                    If (ds.Tables(0).Rows.Count <> 0) Then
                        Return ds.Tables(0)
                    End If
                End If
            End If
            Return Nothing
        End Function

        '取得SQL
        Private Function CreateListDataSQL2(ByVal strName As String, ByVal bolDelFlg As Boolean, _
                                            ByVal strTorokubiST As String, _
                                            ByVal strTorokubiEN As String, _
                                            ByVal strKoshinbiST As String, _
                                            ByVal strKoshinbiEN As String, _
                                            ByVal strTorokuUser As String, _
                                            ByVal strKoshinUser As String, _
                                            ByRef ArySearch As ArrayList, _
                                            ByRef clsParam As ParamController) As String

            'パラメータのデータを格納

            Dim sqlStr As New StringBuilder
            With sqlStr
                .Append("Select          " & ControlChars.CrLf)
                .Append("	NO,          " & ControlChars.CrLf)
                .Append("	位置,          " & ControlChars.CrLf)
                .Append("	中分類名,        " & ControlChars.CrLf)
                .Append("	削除フラグ,  " & ControlChars.CrLf)
                .Append("	登録日,      " & ControlChars.CrLf)
                .Append("	登録ユーザ,  " & ControlChars.CrLf)
                .Append("	更新日,      " & ControlChars.CrLf)
                .Append("	更新ユーザ   " & ControlChars.CrLf)
                .Append("From " & ControlChars.CrLf)
                .Append("	中分類名マスタ " & ControlChars.CrLf)
                .Append("Where " & ControlChars.CrLf)
                ' (NO <> '') is always present, so each optional filter below can start with AND
                ' without checking whether it is the first condition.
                .Append("   (NO <> '')          " & ControlChars.CrLf)

                ' In VB, comparing a String with Nothing treats Nothing as an empty string, so
                ' both Nothing and "" skip this filter. A value such as AB is sent as %AB% and
                ' matches any 中分類名 containing AB.
                If strName <> Nothing Then  ' andでつなぐ
                    .Append(" AND " & ControlChars.CrLf)
                    .Append("	中分類名 like @strName  " & ControlChars.CrLf)
                    clsParam.AttachParameter(ArySearch, "@strName", "%" & strName & "%")
                End If
                ' The delete flag is filtered on every call, so one search returns only rows whose
                ' flag equals bolDelFlg, never both kinds together.
                .Append(" AND " & ControlChars.CrLf)    ' 削除フラグ
                .Append("  (削除フラグ = @bolDelFlg) " & ControlChars.CrLf)
                clsParam.AttachParameter(ArySearch, "@bolDelFlg", bolDelFlg)

                '日付の検索
                If strTorokubiST <> Nothing Or strTorokubiEN <> Nothing Then
                    ' One AND opens the registration-date condition, and exactly one of the three
                    ' branches below supplies its body: start only, end only, or both. Each branch
                    ' attaches only the parameters it actually writes.
                    .Append(" AND " & ControlChars.CrLf)
                    If strTorokubiST <> Nothing And strTorokubiEN = Nothing Then
                        ' CONVERT style 111 renders the date as yyyy/mm/dd without the time, and
                        ' SUBSTRING 1 to 10 keeps all ten characters. The comparison is between
                        ' strings, so the input must use the same zero-padded yyyy/MM/dd form, or
                        ' it compares character by character and gives wrong ranges.
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) " & ControlChars.CrLf)
                        clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)
                    End If
                    If strTorokubiST = Nothing And strTorokubiEN <> Nothing Then
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) " & ControlChars.CrLf)
                        clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)
                    End If
                    ' With both bounds the range is inclusive at each end. Because the time part
                    ' is dropped, a row stamped at any time on the end day still matches.
                    If strTorokubiST <> Nothing And strTorokubiEN <> Nothing Then
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) " & ControlChars.CrLf)
                        .Append("AND " & ControlChars.CrLf)
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) " & ControlChars.CrLf)
                        clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)
                        clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)
                    End If
                End If
                ' Same three-way pattern as the registration-date filter, applied to 更新日 with its
                ' own pair of parameters.
                If strKoshinbiST <> Nothing Or strKoshinbiEN <> Nothing Then
                    .Append(" AND " & ControlChars.CrLf)
                    If strKoshinbiST <> Nothing And strKoshinbiEN = Nothing Then
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinbiST) " & ControlChars.CrLf)
                        clsParam.AttachParameter(ArySearch, "@strKoshinbiST", strKoshinbiST)
                    End If
                    If strKoshinbiST = Nothing And strKoshinbiEN <> Nothing Then
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinbiEN) " & ControlChars.CrLf)
                        clsParam.AttachParameter(ArySearch, "@strKoshinbiEN", strKoshinbiEN)
                    End If
                    If strKoshinbiST <> Nothing And strKoshinbiEN <> Nothing Then
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinbiST) " & ControlChars.CrLf)
                        .Append("AND " & ControlChars.CrLf)
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinbiEN) " & ControlChars.CrLf)
                        clsParam.AttachParameter(ArySearch, "@strKoshinbiST", strKoshinbiST)
                        clsParam.AttachParameter(ArySearch, "@strKoshinbiEN", strKoshinbiEN)
                    End If
                End If

                ' The user filters are partial matches like the name filter, and an empty or
                ' Nothing value adds no condition.
                If strTorokuUser <> Nothing Then  ' andでつなぐ
                    .Append(" AND " & ControlChars.CrLf)
                    .Append("	登録ユーザ like @strTorokuUser  " & ControlChars.CrLf)
                    clsParam.AttachParameter(ArySearch, "@strTorokuUser", "%" & strTorokuUser & "%")
                End If
                If strKoshinUser <> Nothing Then  ' andでつなぐ
                    .Append(" AND " & ControlChars.CrLf)
                    .Append("	更新ユーザ like @strKoshinUser  " & ControlChars.CrLf)
                    clsParam.AttachParameter(ArySearch, "@strKoshinUser", "%" & strKoshinUser & "%")
                End If

                ' Rows are ordered by 位置 whatever filters were applied.
                .Append("   ORDER BY       " & ControlChars.CrLf)
                .Append("            位置    " & ControlChars.CrLf)

            End With

            Return sqlStr.ToString
        End Function

        '
        ' 中分類名によるデータの取得
        '
        Public Function SelectUserData(ByVal Meisyo As String) As Entity.entityMast
            '中分類名を条件にしたParameterオブジェクト生成
            Dim param As IDataParameter = Helper.CreateHasSettedParameter("@Meisyo", Meisyo)

            ' データの取得
            Dim ds As DataSet = Helper.ExecuteDataset(Helper.GetConnection("1", "MPマスタ", "", ConnectionType.SqlServer), _
                                                      CommandType.Text, Me.CreateUserDataSQL, param)
            ' Only the first row is converted. 中分類名 is matched by equality with no ORDER BY, so if
            ' several rows share a name, which one is returned is not fixed. No match returns
            ' Nothing.
            If (IsNothing(ds) = False) Then
                If (IsNothing(ds.Tables(0)) = False) Then
                    If (ds.Tables(0).Rows.Count <> 0) Then
                        Return Me.ConvertDataSetToEntity(ds.Tables(0))
                    End If
                End If
            End If
            Return Nothing
        End Function

        '
        ' データ取得のためのSQL生成
        '
        Private Function CreateUserDataSQL() As String
            Dim sqlStr As New StringBuilder
            With sqlStr
                ' The columns are listed explicitly and ConvertDataSetToEntity reads them by name,
                ' so a column added here reaches the entity only if that function reads it too.
                .Append("Select           " & ControlChars.CrLf)
                .Append("	NO,           " & ControlChars.CrLf)
                .Append("	位置,           " & ControlChars.CrLf)
                .Append("	中分類名,         " & ControlChars.CrLf)
                .Append("	削除フラグ,   " & ControlChars.CrLf)
                .Append("	登録日,       " & ControlChars.CrLf)
                .Append("	登録ユーザ,   " & ControlChars.CrLf)
                .Append("	更新日,       " & ControlChars.CrLf)
                .Append("	更新ユーザ    " & ControlChars.CrLf)
                .Append("From " & ControlChars.CrLf)
                ' Only this statement qualifies the table with the dbo schema; the others use the
                ' bare name.
                .Append("	dbo.中分類名マスタ " & ControlChars.CrLf)
                .Append("Where " & ControlChars.CrLf)
                .Append("	中分類名 = @Meisyo " & ControlChars.CrLf)
            End With

            Return sqlStr.ToString
        End Function

        '
        ' 取得SQL実行の結果を設定したエンティティに変換する
        ' dt	: データテーブル
        '
        Private Function ConvertDataSetToEntity(ByVal dt As DataTable) As Entity.entityMast
            Dim enti As New Entity.entityMast

            With enti
                ' Only row 0 is read, so the table must hold at least one row; SelectUserData
                ' checks this before calling.
                Dim row As DataRow = dt.Rows(0)

                ' The SQL names the column NO. DataTable column lookup falls back to a
                ' case-insensitive match, so "No" still finds it.
                .No = Converter.ConvNullToString(row("No"), "")
                .Ichi = Converter.ConvNullToString(row("位置"), "")
                .Meisyo = Converter.ConvNullToString(row("中分類名"), "")

                ' A null date leaves TorokuBi or KoshinBi as the new entity holds it. A non-null
                ' date becomes a yyyy/MM/dd string, the same form the date filters in
                ' CreateListDataSQL2 compare against.
                If (IsDBNull(row("登録日")) = False) Then
                    .TorokuBi = Converter.ConvDateToString(CDate(row("登録日")), "yyyy/MM/dd", Date.MinValue)
                End If
                If (IsDBNull(row("更新日")) = False) Then
                    .KoshinBi = Converter.ConvDateToString(CDate(row("更新日")), "yyyy/MM/dd", Date.MinValue)
                End If
                ' DelFlg becomes 0 for a null flag or a value equal to "False". Select Case
                ' compares the column object against strings, and any value other than "False"
                ' (including "True") maps to 1.
                If (IsDBNull(row("削除フラグ"))) Then
                    .DelFlg = 0
                Else
                    Select Case row("削除フラグ")
                        Case "False"
                            .DelFlg = 0
                        Case "True"
                            .DelFlg = 1
                        Case Else
                            .DelFlg = 1
                    End Select
                End If

                .TorokuUser = Converter.ConvNullToString(row("登録ユーザ"), "")
                .KoshinUser = Converter.ConvNullToString(row("更新ユーザ"), "")
            End With

            Return enti
        End Function
        '
        ' データの登録
        ' entity    : 値の設定されたエンティティ
        '
        Public Function Insert(ByVal entity As Entity.entityMast) As Integer
            ' result stays 0 only until the inner Insert returns. On failure the exception is
            ' rethrown, so an error never comes back as 0.
            Dim result As Integer = 0

            ' コネクション（トランザクション）の取得
            Dim cn As IDbConnection = Helper.GetConnection("1", "MPマスタ", "", DbCommon.ConnectionType.SqlServer)

            ' トランザクション
            Dim tran As IDbTransaction = Nothing

            ' cn.Open sits inside Try so that Finally still disposes the connection if opening
            ' fails. tran is still Nothing then, so nothing is rolled back.
            Try
                ' 処理の開始（トランザクションの開始）
                cn.Open()
                ' The transaction is committed only after the inner Insert returns without an
                ' exception.
                tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

                ' トランザクションを引数にデータ追加を行う
                result = Me.Insert(tran, entity)

                ' コミット 
                tran.Commit()

            Catch ex As Exception
                ' Rollback runs only when BeginTransaction succeeded. Throw with no argument
                ' rethrows the original exception with its stack trace.
                If (IsNothing(tran) = False) Then
                    tran.Rollback()
                End If
                Throw
            Finally
                ' Both the transaction and the connection are disposed on every path, success or
                ' failure.
                If (IsNothing(tran) = False) Then
                    tran.Dispose()
                End If
                If (IsNothing(cn) = False) Then
                    cn.Dispose()
                End If
            End Try

            Return result
        End Function
        '
        ' トランザクションの中でデータの追加を行う
        ' tran      : IDbTransaction  トランザクション
        ' entity    : 値の設定されたエンティティ
        '
        Public Function Insert(ByVal tran As IDbTransaction, ByVal entity As Entity.entityMast) As Integer
            ' params(6) declares indices 0 to 6: seven parameters, one for each placeholder in
            ' CreateInsertSQL.
            Dim params(6) As IDataParameter

            params(0) = Helper.CreateHasSettedParameter("Ichi", entity.Ichi)
            params(1) = Helper.CreateHasSettedParameter("Name", entity.Meisyo)
            params(2) = Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg)
            ' The registration date is passed as it stands. As in Update, an empty KoshinBi is
            ' turned into DBNull.
            params(3) = Helper.CreateHasSettedParameter("TorokuBi", entity.TorokuBi)
            If entity.KoshinBi = Nothing Then
                params(4) = Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
            Else
                params(4) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
            End If
            params(5) = Helper.CreateHasSettedParameter("TorokuUser", entity.TorokuUser)
            params(6) = Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

            ' The command runs on the caller's transaction and nothing is committed here. The
            ' result is the count Helper.ExecuteNonQuery returns for the insert.
            Return Helper.ExecuteNonQuery(tran, CommandType.Text, Me.CreateInsertSQL, params)
        End Function

        '
        ' 追加SQL生成
        '
        Private Function CreateInsertSQL() As String
            Dim sqlStr As New StringBuilder
            With sqlStr
                ' NO is not in the column list, so the inserted row's NO is left to the table's
                ' own definition.
                .Append("INSERT INTO 中分類名マスタ " & ControlChars.CrLf)
                .Append("( " & ControlChars.CrLf)
                .Append("	位置,               " & ControlChars.CrLf)
                .Append("	中分類名,             " & ControlChars.CrLf)
                .Append("	削除フラグ,       " & ControlChars.CrLf)
                .Append("	登録日,           " & ControlChars.CrLf)
                .Append("	更新日,           " & ControlChars.CrLf)
                .Append("	登録ユーザ,       " & ControlChars.CrLf)
                .Append("	更新ユーザ        " & ControlChars.CrLf)
                .Append(") " & ControlChars.CrLf)
                .Append("VALUES " & ControlChars.CrLf)
                .Append("( " & ControlChars.CrLf)
                .Append("	@Ichi,              " & ControlChars.CrLf)
                .Append("	@Name,            " & ControlChars.CrLf)
                .Append("	@DelFlg,          " & ControlChars.CrLf)
                .Append("	@TorokuBi,        " & ControlChars.CrLf)
                .Append("	@KoshinBi,        " & ControlChars.CrLf)
                .Append("	@TorokuUser,      " & ControlChars.CrLf)
                .Append("	@KoshinUser       " & ControlChars.CrLf)
                .Append(") " & ControlChars.CrLf)
            End With

            Return sqlStr.ToString
        End Function

        '
        ' データの削除
        ' tran      : IDbTransaction  トランザクション
        ' entity    : 値の設定されたエンティティ
        '
        Public Function Delete(ByVal tran As IDbTransaction, ByVal entity As Entity.entityMast) As Integer
            Dim params(0) As IDataParameter

            ' Deletes by NO on the caller's transaction. Nothing is committed here, so the caller
            ' decides whether to commit or roll back.
            params(0) = Helper.CreateHasSettedParameter("@No", entity.No)

            Return Helper.ExecuteNonQuery(tran, CommandType.Text, Me.CreateDeleteSQL, params)
        End Function

        '
        ' 削除SQL生成
        '
        Private Function CreateDeleteSQL() As String
            Dim sqlStr As New StringBuilder
            With sqlStr
                .Append("DELETE FROM 中分類名マスタ " & ControlChars.CrLf)
                .Append("WHERE " & ControlChars.CrLf)
                .Append("	NO = @No " & ControlChars.CrLf)
            End With
            Return sqlStr.ToString
        End Function

        '
        ' データの削除   位置を使用(Insertでデフォルトデータを入れるのを削除)
        ' tran      : IDbTransaction  トランザクション
        ' entity    : 値の設定されたエンティティ
        '
        Public Function Delete2(ByVal tran As IDbTransaction, ByVal entity As Entity.entityMast) As Integer
            Dim params(0) As IDataParameter

            ' Delete2 keys on 位置 instead of NO, so every row at that position is removed, not just
            ' one.
            params(0) = Helper.CreateHasSettedParameter("@Ichi", entity.Ichi)

            Return Helper.ExecuteNonQuery(tran, CommandType.Text, Me.CreateDeleteSQL2, params)
        End Function

        '
        ' 削除SQL生成  位置を使用(Insertでデフォルトデータを入れるのを削除)
        '
        Private Function CreateDeleteSQL2() As String
            Dim sqlStr As New StringBuilder
            With sqlStr
                .Append("DELETE FROM 中分類名マスタ " & ControlChars.CrLf)
                .Append("WHERE " & ControlChars.CrLf)
                .Append("	位置 = @Ichi " & ControlChars.CrLf)
            End With
            Return sqlStr.ToString
        End Function


        '
        ' テーブルを初期化
        ' tran      : IDbTransaction  トランザクション
        '
        Public Function DeleteALL(ByVal tran As IDbTransaction) As Integer
            ' The statement has no WHERE clause, so every row of the table is deleted. Because it
            ' runs on the caller's transaction, a rollback restores the rows.
            Return Helper.ExecuteNonQuery(tran, CommandType.Text, Me.CreateDeleteSQL_ALL)
        End Function

        '
        ' 削除SQL生成
        '
        Private Function CreateDeleteSQL_ALL() As String
            Dim sqlStr As New StringBuilder
            With sqlStr
                .Append("DELETE FROM 中分類名マスタ " & ControlChars.CrLf)
            End With
            Return sqlStr.ToString
        End Function

        '
        ' データの更新
        ' entity    : 値の設定されたエンティティ
        '
        Public Function Update(ByVal entity As Entity.entityMast) As Integer
            ' Follows the same open, begin, delegate, commit pattern as Insert, with rollback and
            ' rethrow on error and disposal in Finally.
            Dim result As Integer = 0

            ' コネクション（トランザクション）の取得
            Dim cn As IDbConnection = Helper.GetConnection("1", "MPマスタ", "", DbCommon.ConnectionType.SqlServer)

            ' トランザクション
            Dim tran As IDbTransaction = Nothing

            Try
                ' 処理の開始（トランザクションの開始）
                cn.Open()
                tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

                ' トランザクションを引数にデータ更新を行う
                result = Me.Update(tran, entity)

                ' コミット 
                tran.Commit()

            Catch ex As Exception
                If (IsNothing(tran) = False) Then
                    tran.Rollback()
                End If
                Throw
            Finally
                If (IsNothing(tran) = False) Then
                    tran.Dispose()
                End If
                If (IsNothing(cn) = False) Then
                    cn.Dispose()
                End If
            End Try

            Return result
        End Function

        '
        ' トランザクションの中でデータの更新を行う
        ' tran      : IDbTransaction  トランザクション
        ' entity    : 値の設定されたエンティティ
        '
        Public Function Update(ByVal tran As IDbTransaction, ByVal entity As Entity.entityMast) As Integer
            ' Six parameters are built. 登録日 and 登録ユーザ are not sent, so an update keeps the row's
            ' registration details.
            Dim params(5) As IDataParameter

            params(0) = Helper.CreateHasSettedParameter("No", entity.No)
            params(1) = Helper.CreateHasSettedParameter("Ichi", entity.Ichi)
            params(2) = Helper.CreateHasSettedParameter("Name", entity.Meisyo)
            params(3) = Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg)

            ' An unset KoshinBi writes NULL to 更新日, replacing any update date the row held before.
            If (entity.KoshinBi = Nothing) Then
                params(4) = Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
            Else
                params(4) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
            End If

            params(5) = Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

            ' If no row has the given NO, the UPDATE changes nothing and raises no SQL error; the
            ' returned count is how a caller can tell.
            Return Helper.ExecuteNonQuery(tran, CommandType.Text, Me.CreateUpdateSQL, params)
        End Function

        '
        ' 変更SQL生成
        '
        Private Function CreateUpdateSQL() As String

            '「中分類名マスタ」の「NO」をキーにして、各項目を更新する

            Dim sqlStr As New StringBuilder
            With sqlStr
                .Append("UPDATE 中分類名マスタ           " & ControlChars.CrLf)
                .Append("SET " & ControlChars.CrLf)                               '中分類名マスタに書き込む
                .Append("	位置          = @Ichi,            " & ControlChars.CrLf)
                .Append("	中分類名          = @Name,          " & ControlChars.CrLf)
                .Append("	削除フラグ    = @DelFlg,        " & ControlChars.CrLf)
                .Append("	更新日        = @KoshinBi,      " & ControlChars.CrLf)
                .Append("	更新ユーザ    = @KoshinUser     " & ControlChars.CrLf)
                .Append("WHERE " & ControlChars.CrLf)
                .Append("	NO     = @No                   " & ControlChars.CrLf)                    '検索条件
            End With
            Return sqlStr.ToString
        End Function
        '
        ' NO下1桁画面のDataGridViewのデータ取得用

        Public Function GetName(ByVal No As String) As String
            ' The query selects NO itself, so a found row gives back the same NO that was passed
            ' in, and the method works as an existence check. "" is given to ConvNullToString as
            ' its fallback for the no-row case.
            Dim params(0) As IDataParameter

            params(0) = Helper.CreateHasSettedParameter("@No", No)

            Dim Name As String = Converter.ConvNullToString(Helper.ExecuteScalar(Helper.GetConnection("1", "MPマスタ", "", DbCommon.ConnectionType.SqlServer), _
                                                                    CommandType.Text, Me.CreateGetNameSQL, params), "")

            Return Name
        End Function

        ''' <summary>
        ''' Looks up NO by NO, so the scalar is either the input value or no row at all.
        ''' </summary>
        Private Function CreateGetNameSQL() As String
            Dim sqlStr As New StringBuilder
            With sqlStr
                .Append("SELECT NO FROM 中分類名マスタ " & ControlChars.CrLf)
                .Append("WHERE " & ControlChars.CrLf)
                .Append("	NO = @No " & ControlChars.CrLf)
            End With
            Return sqlStr.ToString
        End Function

    End Class
End Namespace
