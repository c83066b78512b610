' Reads and writes rows of the SQL Server table パスワード承認ルートファイル using parameterized SQL text that
' private Create…SQL functions build. Each public method binds named parameters from its arguments
' or an entityPasswordSyoninRouteFile, gets the matching SQL string and runs it through Helper.
' Rows are addressed by パスワード, 仮登録フラグ, 承認区分, 承認設定コード and 行位置. Insert and Update each have a
' one-argument form that opens its own connection and transaction, and a transaction form that
' lets callers group several writes. Delete and Update2 exist only in the transaction form, so
' their callers own commit and rollback.
Option Explicit On

Imports SytaVan.Entity
Imports MelleRa.DBA
Imports System
Imports System.Data
Imports System.Text

Namespace DBA
    ''' <summary>
    ''' Data access for パスワード承認ルートファイル. It inherits DataAccessBase, and no method here keeps state
    ''' between calls.
    ''' </summary>
    Public Class dbaPasswordSyoninRouteFile
        Inherits DataAccessBase

#Region "Select"

        ''' <summary>
        ''' 一覧データ取得
        ''' </summary>
        Public Function SelectListData(ByVal strPassword As String, _
                                       ByVal blnKariFlg As Boolean, _
                                       ByVal intSyoninKbn As Integer, _
                                       ByVal strSyoninSetteiCD As String) As DataTable

            ' All four parameters are bound on every call, even when CreateListDataSQL leaves a
            ' filter out. The parameter set stays the same whatever filters the SQL text ends up
            ' with.
            Dim params(3) As IDataParameter
            params(0) = Helper.CreateHasSettedParameter("Password", strPassword)
            params(1) = Helper.CreateHasSettedParameter("KariFlg", blnKariFlg)
            params(2) = Helper.CreateHasSettedParameter("SyoninKbn", intSyoninKbn)
            params(3) = Helper.CreateHasSettedParameter("SyoninSetteiCD", strSyoninSetteiCD)

            ' The SQL text is built from the same arguments as the parameters, so every @ name it
            ' contains has a bound value.
            Dim rds As DataSet = Helper.ExecuteDataset( _
                                 Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), _
                                 CommandType.Text, _
                                 CreateListDataSQL(strPassword, blnKariFlg, intSyoninKbn, strSyoninSetteiCD), _
                                 params)

            ' Only the first table is returned, and only when it has at least one row. A query
            ' that matches nothing returns Nothing, not an empty table, so callers must test for
            ' Nothing.
            If IsNothing(rds) = False Then
                If IsNothing(rds.Tables(0)) = False Then
                    If rds.Tables(0).Rows.Count <> 0 Then
                        Return rds.Tables(0)
                    End If
                End If
            End If
            Return Nothing
        End Function
        ''' <summary>
        ''' 一覧データ取得用SQL取得
        ''' </summary>
        Private Function CreateListDataSQL(ByVal strPassword As String, _
                                           ByVal blnKariFlg As Boolean, _
                                           ByVal intSyoninKbn As Integer, _
                                           ByVal strSyoninSetteiCD As String) As String
            ' Builds a SELECT * whose WHERE always filters on 承認区分 and adds the other filters only
            ' for non-empty arguments. For example, an empty password with code "A" gives WHERE
            ' 承認区分 = @SyoninKbn AND 承認設定コード = @SyoninSetteiCD.
            Dim sbSQL As New StringBuilder
            With sbSQL
                .Append("SELECT               " & vbCrLf)
                .Append("	*       " & vbCrLf)
                .Append("FROM                 " & vbCrLf)
                .Append("	パスワード承認ルートファイル  " & vbCrLf)
                .Append("WHERE                 " & vbCrLf)
                .Append("	承認区分 = @SyoninKbn  " & vbCrLf)
                ' パスワード and 仮登録フラグ are filtered only together and only when a password is given.
                ' With an empty password, blnKariFlg has no effect, and rows with either flag
                ' value come back. VB compares a Nothing string as equal to "", so Nothing also
                ' skips this block.
                If strPassword <> "" Then
                    .Append("AND                 " & vbCrLf)
                    .Append("	パスワード = @Password  " & vbCrLf)
                    .Append("AND                 " & vbCrLf)
                    .Append("	仮登録フラグ = @KariFlg  " & vbCrLf)
                End If
                ' When the code is empty, every 承認設定コード under the chosen 承認区分 (and password, if
                ' given) is returned.
                If strSyoninSetteiCD <> "" Then
                    .Append("AND                 " & vbCrLf)
                    .Append("	承認設定コード = @SyoninSetteiCD  " & vbCrLf)
                End If
                ' The sort keeps each route's rows together, with password first, then code, and
                ' 行位置 ascending within a route.
                .Append("ORDER BY             " & vbCrLf)
                .Append("   パスワード,承認設定コード,行位置            " & vbCrLf)
            End With

            Return sbSQL.ToString()

        End Function

        ''' <summary>
        ''' 一覧データ取得
        ''' </summary>
        Public Function SelectListData2(ByVal strPassword As String, _
                                           ByVal blnKariFlg As Boolean, _
                                           ByVal intSyoninKbn As Integer, _
                                           ByVal strSyoninSetteiCD As String) As DataTable

            ' Binding is the same as in SelectListData, and unreferenced parameters are bound here
            ' as well.
            Dim params(3) As IDataParameter
            params(0) = Helper.CreateHasSettedParameter("Password", strPassword)
            params(1) = Helper.CreateHasSettedParameter("KariFlg", blnKariFlg)
            params(2) = Helper.CreateHasSettedParameter("SyoninKbn", intSyoninKbn)
            params(3) = Helper.CreateHasSettedParameter("SyoninSetteiCD", strSyoninSetteiCD)

            ' Only the SQL builder differs from SelectListData, so the filters behave the same
            ' way.
            Dim rds As DataSet = Helper.ExecuteDataset( _
                                 Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), _
                                 CommandType.Text, _
                                 CreateListDataSQL2(strPassword, blnKariFlg, intSyoninKbn, strSyoninSetteiCD), _
                                 params)

            ' An empty result gives Nothing, the same as in SelectListData.
            If IsNothing(rds) = False Then
                If IsNothing(rds.Tables(0)) = False Then
                    If rds.Tables(0).Rows.Count <> 0 Then
                        Return rds.Tables(0)
                    End If
                End If
            End If
            Return Nothing
        End Function
        ''' <summary>
        ''' 一覧データ取得用SQL取得
        ''' </summary>
        Private Function CreateListDataSQL2(ByVal strPassword As String, _
                                           ByVal blnKariFlg As Boolean, _
                                           ByVal intSyoninKbn As Integer, _
                                           ByVal strSyoninSetteiCD As String) As String
            ' Uses the same filter rules as CreateListDataSQL but selects only 承認設定コード, so the
            ' result is a list of route codes rather than route rows.
            Dim sbSQL As New StringBuilder
            With sbSQL
                .Append("SELECT               " & vbCrLf)
                .Append("	承認設定コード       " & vbCrLf)
                .Append("FROM                 " & vbCrLf)
                .Append("	パスワード承認ルートファイル  " & vbCrLf)
                .Append("WHERE                 " & vbCrLf)
                .Append("	承認区分 = @SyoninKbn  " & vbCrLf)
                If strPassword <> "" Then
                    .Append("AND                 " & vbCrLf)
                    .Append("	パスワード = @Password  " & vbCrLf)
                    .Append("AND                 " & vbCrLf)
                    .Append("	仮登録フラグ = @KariFlg  " & vbCrLf)
                End If
                If strSyoninSetteiCD <> "" Then
                    .Append("AND                 " & vbCrLf)
                    .Append("	承認設定コード = @SyoninSetteiCD  " & vbCrLf)
                End If

                ' GROUP BY collapses each route to a single row. For example, code A with 行位置 1, 2
                ' and 3, plus code B with 行位置 1, yields two rows: A and B.
                .Append("GROUP BY             " & vbCrLf)
                .Append("   承認設定コード            " & vbCrLf)

                ' The codes come back in ascending order.
                .Append("ORDER BY             " & vbCrLf)
                .Append("   承認設定コード            " & vbCrLf)

            End With

            Return sbSQL.ToString()

        End Function
#End Region

#Region "Insert"
        ''' <summary>
        ''' 挿入
        ''' </summary>
        Public Function Insert(ByVal entity As entityPasswordSyoninRouteFile) As Integer
            Dim ret As Integer = 0
            ' A new connection is taken for each call and disposed in Finally, so nothing is
            ' shared between calls.
            Dim cn As IDbConnection = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
            Dim tran As IDbTransaction = Nothing

            Try
                'トランザクション管理開始
                cn.Open()
                ' The transaction is started on the open connection and passed to the transaction
                ' overload, which runs its statement through that transaction.
                tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)
                ret = Insert(tran, entity)
                tran.Commit()
            Catch e As Exception
                ' tran is still Nothing if Open or BeginTransaction failed, so the rollback is
                ' guarded. The bare Throw rethrows the original exception with its stack, so the
                ' caller still sees the failure after the rollback.
                If IsNothing(tran) = False Then
                    tran.Rollback()
                End If
                'ロールバックしてもエラーは通知
                Throw
            Finally
                ' This runs on both success and failure. The transaction is disposed before the
                ' connection it belongs to.
                If IsNothing(tran) = False Then
                    tran.Dispose()
                End If
                If IsNothing(cn) = False Then
                    cn.Dispose()
                End If
            End Try

            ' Holds the value returned by the transaction overload. If any step throws, the method
            ' rethrows instead of returning.
            Return ret
        End Function

        ''' <summary>
        ''' 挿入
        ''' </summary>
        Public Function Insert(ByVal tran As IDbTransaction, _
                               ByVal entity As entityPasswordSyoninRouteFile) As Integer


            ' Each name here must match an @ placeholder in CreateInsertSQL. Renaming either side
            ' alone leaves a placeholder without a value.
            Dim params(11) As IDataParameter
            params(0) = Helper.CreateHasSettedParameter("Password", entity.Password)
            params(1) = Helper.CreateHasSettedParameter("SyoninKbn", entity.SyoninKbn)
            params(2) = Helper.CreateHasSettedParameter("SyoninSetteiCD", entity.SyoninSetteiCD)
            params(3) = Helper.CreateHasSettedParameter("Gyoichi", entity.Gyoichi)
            params(4) = Helper.CreateHasSettedParameter("TantosyaCD", entity.TantosyaCD)
            params(5) = Helper.CreateHasSettedParameter("SoshinUmu", entity.SoshinUmu)
            params(6) = Helper.CreateHasSettedParameter("HenshinUmu", entity.HenshinUmu)
            params(7) = Helper.CreateHasSettedParameter("KariFlg", entity.KariFlg)
            ' When TorokuBi equals Nothing (the default value of its type), DBNull.Value is bound
            ' so the column gets NULL instead of that default value.
            If entity.TorokuBi = Nothing Then
                params(8) = Helper.CreateHasSettedParameter("TorokuBi", DBNull.Value)                '登録日
            Else
                params(8) = Helper.CreateHasSettedParameter("TorokuBi", entity.TorokuBi)             '登録日
            End If

            ' KoshinBi follows the same rule: its default value is stored as NULL.
            If entity.KoshinBi = Nothing Then
                params(9) = Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)                '更新日
            Else
                params(9) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)             '更新日
            End If
            params(10) = Helper.CreateHasSettedParameter("TorokuUser", entity.TorokuUser)
            params(11) = Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

            ' The statement runs on the caller's transaction. Nothing is committed here, so the
            ' caller must commit or roll back.
            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateInsertSQL(), params)

        End Function
        ''' <summary>
        ''' 挿入SQL取得
        ''' </summary>
        Private Function CreateInsertSQL() As String

            ' The column list and the VALUES list correspond by position. For example, the fourth
            ' column, 行位置, takes the fourth value, @Gyoichi, so a column added to one list must be
            ' added to the other at the same place.
            Dim sbSQL As New StringBuilder
            With sbSQL
                .Append("INSERT INTO パスワード承認ルートファイル " & vbCrLf)
                .Append("( " & vbCrLf)
                .Append("	パスワード,           " & vbCrLf)
                .Append("	承認区分,          " & vbCrLf)
                .Append("	承認設定コード,    " & vbCrLf)
                .Append("	行位置,            " & vbCrLf)
                .Append("	担当者コード,      " & vbCrLf)
                .Append("	送信有無,          " & vbCrLf)
                .Append("	返信有無,          " & vbCrLf)
                .Append("	仮登録フラグ,      " & vbCrLf)
                .Append("	登録日,            " & vbCrLf)
                .Append("	更新日,            " & vbCrLf)
                .Append("	登録ユーザ,          " & vbCrLf)
                .Append("	更新ユーザ           " & vbCrLf)
                .Append(") " & vbCrLf)
                .Append("VALUES " & vbCrLf)
                .Append("( " & vbCrLf)
                .Append("	@Password,           " & vbCrLf)
                .Append("	@SyoninKbn,          " & vbCrLf)
                .Append("	@SyoninSetteiCD,          " & vbCrLf)
                .Append("	@Gyoichi,          " & vbCrLf)
                .Append("	@TantosyaCD,          " & vbCrLf)
                .Append("	@SoshinUmu,          " & vbCrLf)
                .Append("	@HenshinUmu,          " & vbCrLf)
                .Append("	@KariFlg,          " & vbCrLf)
                .Append("	@TorokuBi,          " & vbCrLf)
                .Append("	@KoshinBi,          " & vbCrLf)
                .Append("	@TorokuUser,          " & vbCrLf)
                .Append("	@KoshinUser           " & vbCrLf)
                .Append(") " & vbCrLf)
            End With
            Return sbSQL.ToString()
        End Function


#End Region

#Region "Update"
        ''' <summary>
        ''' 更新
        ''' </summary>
        Public Function Update(ByVal entity As entityPasswordSyoninRouteFile) As Integer
            Dim ret As Integer = 0
            ' This wrapper works like Insert(entity): it opens its own connection, uses a
            ' ReadCommitted transaction, rolls back on error and rethrows.
            Dim cn As IDbConnection = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
            Dim tran As IDbTransaction = Nothing

            Try
                'トランザクション管理開始
                cn.Open()
                ' Update(tran, entity) does the work. The commit happens only if it returns
                ' without throwing.
                tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)
                ret = Update(tran, entity)
                tran.Commit()
            Catch e As Exception
                If IsNothing(tran) = False Then
                    tran.Rollback()
                End If
                'ロールバックしてもエラーは通知
                Throw
            Finally
                If IsNothing(tran) = False Then
                    tran.Dispose()
                End If
                If IsNothing(cn) = False Then
                    cn.Dispose()
                End If
            End Try

            Return ret
        End Function

        ''' <summary>
        ''' 更新
        ''' </summary>
        Public Function Update(ByVal tran As IDbTransaction, _
                               ByVal entity As entityPasswordSyoninRouteFile) As Integer

            ' All twelve values are bound, but CreateUpdateSQL uses only the five key values and
            ' the five columns it sets.
            Dim params(11) As IDataParameter
            params(0) = Helper.CreateHasSettedParameter("Password", entity.Password)
            params(1) = Helper.CreateHasSettedParameter("SyoninKbn", entity.SyoninKbn)
            params(2) = Helper.CreateHasSettedParameter("SyoninSetteiCD", entity.SyoninSetteiCD)
            params(3) = Helper.CreateHasSettedParameter("Gyoichi", entity.Gyoichi)
            params(4) = Helper.CreateHasSettedParameter("TantosyaCD", entity.TantosyaCD)
            params(5) = Helper.CreateHasSettedParameter("SoshinUmu", entity.SoshinUmu)
            params(6) = Helper.CreateHasSettedParameter("HenshinUmu", entity.HenshinUmu)
            params(7) = Helper.CreateHasSettedParameter("KariFlg", entity.KariFlg)
            ' TorokuBi is still mapped to DBNull when it is Nothing, although the UPDATE text has
            ' no 登録日 column.
            If entity.TorokuBi = Nothing Then
                params(8) = Helper.CreateHasSettedParameter("TorokuBi", DBNull.Value)                '登録日
            Else
                params(8) = Helper.CreateHasSettedParameter("TorokuBi", entity.TorokuBi)             '登録日
            End If

            If entity.KoshinBi = Nothing Then
                params(9) = Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)                '更新日
            Else
                params(9) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)             '更新日
            End If
            params(10) = Helper.CreateHasSettedParameter("TorokuUser", entity.TorokuUser)
            params(11) = Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

            ' This returns the count given by Helper.ExecuteNonQuery. A key that matches no row
            ' updates nothing and inserts nothing.
            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL(), params)

        End Function
        ''' <summary>
        ''' 更新SQL取得
        ''' </summary>
        Private Function CreateUpdateSQL() As String

            ' The row is found by all five key columns, including 行位置, so one call changes at most
            ' the rows sharing that exact key. 登録日 and 登録ユーザ are not in SET and keep the values
            ' they had when inserted.
            Dim sbSQL As New StringBuilder
            With sbSQL
                .Append("UPDATE パスワード承認ルートファイル           " & vbCrLf)
                .Append("SET " & vbCrLf)
                .Append("	担当者コード    = @TantosyaCD,     " & vbCrLf)
                .Append("	送信有無        = @SoshinUmu,   " & vbCrLf)
                .Append("	返信有無        = @HenshinUmu, " & vbCrLf)
                .Append("	更新日          = @KoshinBi,  " & vbCrLf)
                .Append("	更新ユーザ      = @KoshinUser   " & vbCrLf)
                .Append("WHERE                 " & vbCrLf)
                .Append("	パスワード = @Password  " & vbCrLf)
                .Append("AND                 " & vbCrLf)
                .Append("	仮登録フラグ = @KariFlg  " & vbCrLf)
                .Append("AND                 " & vbCrLf)
                .Append("	承認区分 = @SyoninKbn  " & vbCrLf)
                .Append("AND                 " & vbCrLf)
                .Append("	承認設定コード = @SyoninSetteiCD  " & vbCrLf)
                .Append("AND                 " & vbCrLf)
                .Append("	行位置 = @Gyoichi  " & vbCrLf)
            End With

            Return sbSQL.ToString()
        End Function
        ''' <summary>
        ''' 削除
        ''' </summary>
        Public Function Delete(ByVal tran As IDbTransaction, _
                               ByVal entity As entityPasswordSyoninRouteFile) As Integer

            ' Only the first eight slots are filled, since the DELETE text refers only to key
            ' columns.
            Dim params(11) As IDataParameter
            params(0) = Helper.CreateHasSettedParameter("Password", entity.Password)
            params(1) = Helper.CreateHasSettedParameter("SyoninKbn", entity.SyoninKbn)
            params(2) = Helper.CreateHasSettedParameter("SyoninSetteiCD", entity.SyoninSetteiCD)
            params(3) = Helper.CreateHasSettedParameter("Gyoichi", entity.Gyoichi)
            params(4) = Helper.CreateHasSettedParameter("TantosyaCD", entity.TantosyaCD)
            params(5) = Helper.CreateHasSettedParameter("SoshinUmu", entity.SoshinUmu)
            params(6) = Helper.CreateHasSettedParameter("HenshinUmu", entity.HenshinUmu)
            params(7) = Helper.CreateHasSettedParameter("KariFlg", entity.KariFlg)

            ' The entity's code and row position are passed to the builder, which decides whether
            ' they become filters.
            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL(entity.SyoninSetteiCD, entity.Gyoichi), params)

        End Function
        ''' <summary>
        ''' 削除SQL取得
        ''' </summary>
        Private Function CreateDeleteSQL(ByVal strSyoninSetteiCD As String, ByVal intGyoichi As Integer) As String

            ' 承認設定コード and 行位置 narrow the delete only when they carry a value. An empty code with
            ' 行位置 0 deletes every row for that password, flag and 承認区分. Code "X" with 0 deletes
            ' the whole route X, and code "X" with 3 deletes one row.
            Dim sbSQL As New StringBuilder
            With sbSQL
                .Append("DELETE FROM パスワード承認ルートファイル " & vbCrLf)
                .Append("WHERE                 " & vbCrLf)
                .Append("	パスワード = @Password  " & vbCrLf)
                .Append("AND                 " & vbCrLf)
                .Append("	仮登録フラグ = @KariFlg  " & vbCrLf)
                .Append("AND                 " & vbCrLf)
                .Append("	承認区分 = @SyoninKbn  " & vbCrLf)
                ' An empty or Nothing code drops this filter, which widens the delete to all
                ' codes.
                If strSyoninSetteiCD <> "" Then
                    .Append("AND                 " & vbCrLf)
                    .Append("	承認設定コード = @SyoninSetteiCD  " & vbCrLf)
                End If
                ' A 行位置 of 0 is read as "all rows of the route", so a real row at position 0 could
                ' not be deleted on its own.
                If intGyoichi <> 0 Then
                    .Append("AND                 " & vbCrLf)
                    .Append("	行位置 = @Gyoichi  " & vbCrLf)
                End If

            End With

            Return sbSQL.ToString()
        End Function


        ''' <summary>
        ''' 更新2
        ''' </summary>
        Public Function Update2(ByVal tran As IDbTransaction, _
                               ByVal entity As entityPasswordSyoninRouteFile) As Integer

            ' CreateUpdateSQL2 uses only the four group keys, so 行位置 and the non-key values bound
            ' here do not affect which rows change.
            Dim params(11) As IDataParameter
            params(0) = Helper.CreateHasSettedParameter("Password", entity.Password)
            params(1) = Helper.CreateHasSettedParameter("SyoninKbn", entity.SyoninKbn)
            params(2) = Helper.CreateHasSettedParameter("SyoninSetteiCD", entity.SyoninSetteiCD)
            params(3) = Helper.CreateHasSettedParameter("Gyoichi", entity.Gyoichi)
            params(4) = Helper.CreateHasSettedParameter("TantosyaCD", entity.TantosyaCD)
            params(5) = Helper.CreateHasSettedParameter("SoshinUmu", entity.SoshinUmu)
            params(6) = Helper.CreateHasSettedParameter("HenshinUmu", entity.HenshinUmu)
            params(7) = Helper.CreateHasSettedParameter("KariFlg", entity.KariFlg)


            ' Runs on the caller's transaction. The count covers every row in the group, including
            ' rows whose 行位置 does not change.
            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL2(), params)

        End Function
        ''' <summary>
        ''' 更新SQL2取得
        ''' </summary>
        Private Function CreateUpdateSQL2() As String

            ' Renumbers 行位置 within one route to 1, 2, 3 and so on, keeping the existing order. For
            ' example, a route holding 行位置 1, 3 and 6 ends up with 1, 2 and 3.
            Dim sbSQL As New StringBuilder
            With sbSQL
                .Append("UPDATE パスワード承認ルートファイル   " & vbCrLf)
                .Append("SET    行位置 = 新行位置   " & vbCrLf)
                .Append("FROM   パスワード承認ルートファイル,   " & vbCrLf)
                ' The derived table 更新用 lists each existing 行位置 of the route next to its rank,
                ' 新行位置. It uses the same four filters as the outer UPDATE.
                .Append(" ( SELECT    " & vbCrLf)
                ' ROW_NUMBER ordered by 行位置 gives ranks starting at 1 with no gaps, so the
                ' relative order of the rows is kept.
                .Append("      ROW_NUMBER() OVER (ORDER BY 行位置 ) AS 新行位置 ,行位置   " & vbCrLf)
                .Append("      FROM パスワード承認ルートファイル   " & vbCrLf)
                .Append("      WHERE                 " & vbCrLf)
                .Append("        パスワード = @Password  " & vbCrLf)
                .Append("      AND                 " & vbCrLf)
                .Append("	     仮登録フラグ = @KariFlg  " & vbCrLf)
                .Append("      AND                 " & vbCrLf)
                .Append("        承認区分 = @SyoninKbn  " & vbCrLf)
                .Append("      AND                 " & vbCrLf)
                .Append("        承認設定コード = @SyoninSetteiCD  " & vbCrLf)
                .Append(" ) AS 更新用   " & vbCrLf)
                ' The join on 行位置 alone would also match other routes' rows with the same
                ' position, so the four filters are repeated on the outer table. 更新用 exposes only
                ' 新行位置 and 行位置, so the unqualified key columns here refer to パスワード承認ルートファイル.
                .Append("WHERE パスワード承認ルートファイル.行位置 = 更新用.行位置 AND   " & vbCrLf)
                .Append("	パスワード = @Password  " & vbCrLf)
                .Append("AND                 " & vbCrLf)
                .Append("	仮登録フラグ = @KariFlg  " & vbCrLf)
                .Append("AND                 " & vbCrLf)
                .Append("	承認区分 = @SyoninKbn  " & vbCrLf)
                .Append("AND                 " & vbCrLf)
                .Append("	承認設定コード = @SyoninSetteiCD  " & vbCrLf)


            End With

            Return sbSQL.ToString()
        End Function


#End Region


    End Class
End Namespace
