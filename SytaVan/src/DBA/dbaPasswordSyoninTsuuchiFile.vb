' Data access for the パスワード承認通知ファイル table on the SQL Server connection obtained with "1" and "外堀":
' a filtered select, an insert, an update, a delete, and a renumbering of 行位置 within one group of
' rows. Each public method binds named parameters from its arguments or an entity and runs SQL
' text built by a private builder method. Insert and Update each have two overloads. One opens its
' own connection and ReadCommitted transaction, and the other runs inside a transaction the caller
' supplies and never commits it. Delete and Update2 accept only a caller's transaction. Update2
' compacts 行位置 into consecutive numbers, which closes gaps such as the ones a Delete leaves when
' both run in one transaction.
Namespace DBA
    ''' <summary>
    ''' パスワード承認通知ファイル用データベースアクセスクラス
    ''' </summary>
    Public Class dbaPasswordSyoninTsuuchiFile
        Inherits MelleRa.DBA.DataAccessBase

#Region "Select"

        Public Function SelectListData(ByVal strPassword As String, ByVal blnKariFlg As Boolean, ByVal intSyoninKbn As Integer, ByVal strSyoninSetteiCD As String) As DataTable

            Dim ds As DataSet = Nothing

            Dim objParams As IDataParameter() = {
                MelleRa.DBA.Helper.CreateHasSettedParameter("Password", strPassword),
                MelleRa.DBA.Helper.CreateHasSettedParameter("KariFlg", blnKariFlg),
                MelleRa.DBA.Helper.CreateHasSettedParameter("SyoninKbn", intSyoninKbn),
                MelleRa.DBA.Helper.CreateHasSettedParameter("SyoninSetteiCD", strSyoninSetteiCD)
            }

            ds = MelleRa.DBA.Helper.ExecuteDataset(MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer), _
                                                       CommandType.Text, _
                                                       CreateListDataSQL(strSyoninSetteiCD), _
                                                       objParams)

            ' Each of the three checks falls through to Return Nothing: a missing dataset, a
            ' missing first table, or zero rows. For example, a password with no rows for the
            ' given flag and kbn yields Nothing, not an empty DataTable.
            If IsNothing(ds) = False Then
                If IsNothing(ds.Tables(0)) = False Then
                    If ds.Tables(0).Rows.Count <> 0 Then
                        Return ds.Tables(0)
                    End If
                End If
            End If

            Return Nothing

        End Function

        ''' <summary>
        ''' Builds a SELECT filtered on password, provisional flag and 承認区分. The result is ordered
        ''' by 承認設定コード and then 行位置, so each setting code's rows arrive together in line order.
        ''' </summary>
        Private Function CreateListDataSQL(ByVal strSyoninSetteiCD As String) As String

            Dim strSQL As New System.Text.StringBuilder
            With strSQL
                .Append("SELECT               " & vbCrLf)
                .Append("	*       " & vbCrLf)
                .Append("FROM                 " & vbCrLf)
                .Append("	パスワード承認通知ファイル  " & vbCrLf)
                .Append("WHERE                 " & vbCrLf)
                .Append("	パスワード = @Password  " & vbCrLf)
                .Append("AND                 " & vbCrLf)
                .Append("	仮登録フラグ = @KariFlg  " & vbCrLf)
                .Append("AND                 " & vbCrLf)
                .Append("	承認区分 = @SyoninKbn  " & vbCrLf)
                ' VB string comparison treats Nothing as equal to "", so both Nothing and "" leave
                ' out this condition. The select then spans every setting code for the same
                ' password, flag and kbn.
                If strSyoninSetteiCD <> "" Then
                    .Append("AND                 " & vbCrLf)
                    .Append("	承認設定コード = @SyoninSetteiCD  " & vbCrLf)
                End If
                .Append("ORDER BY             " & vbCrLf)
                .Append("   承認設定コード,行位置            " & vbCrLf)
            End With

            Return strSQL.ToString

        End Function

#End Region

#Region "Insert"
        ''' <summary>
        ''' Self-contained insert. It opens a connection, starts a ReadCommitted transaction,
        ''' delegates to the transactional overload and commits. It returns the count that
        ''' ExecuteNonQuery reports.
        ''' </summary>
        Public Function Insert(ByVal entity As Entity.entityPasswordSyoninTsuuchiFile) As Integer

            Dim iRet As Integer = 0

            Dim cn As IDbConnection = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)

            Dim tran As IDbTransaction = Nothing

            Try
                cn.Open()

                ' The transaction starts only after Open succeeds. If Open throws, tran is still
                ' Nothing, and the Catch block skips the rollback.
                tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

                iRet = Insert(tran, entity)

                tran.Commit()

            Catch ex As Exception

                ' Rolls back on any failure, then uses a bare Throw so the caller sees the
                ' original exception and its stack trace.
                If IsNothing(tran) = False Then
                    tran.Rollback()
                End If

                Throw
            Finally
                ' Runs on both the success and failure paths. It releases the transaction before
                ' the connection it belongs to.
                If IsNothing(tran) = False Then
                    tran.Dispose()
                End If

                If IsNothing(cn) = False Then
                    cn.Dispose()
                End If
            End Try

            Return iRet

        End Function

        ''' <summary>
        ''' Runs within the caller's transaction and does not commit or roll back. All twelve entity
        ''' fields are bound, one for each column in the INSERT.
        ''' </summary>
        Public Function Insert(ByVal tran As IDbTransaction, ByVal entity As Entity.entityPasswordSyoninTsuuchiFile) As Integer

            Dim objParams As IDataParameter() = {
                MelleRa.DBA.Helper.CreateHasSettedParameter("Password", entity.Password),
                MelleRa.DBA.Helper.CreateHasSettedParameter("SyoninKbn", entity.SyoninKbn),
                MelleRa.DBA.Helper.CreateHasSettedParameter("SyoninSetteiCD", entity.SyoninSetteiCD),
                MelleRa.DBA.Helper.CreateHasSettedParameter("Gyoichi", entity.Gyoichi),
                MelleRa.DBA.Helper.CreateHasSettedParameter("TantosyaCD", entity.TantosyaCD),
                MelleRa.DBA.Helper.CreateHasSettedParameter("Shinsei", entity.Shinsei),
                MelleRa.DBA.Helper.CreateHasSettedParameter("Syonin", entity.Syonin),
                MelleRa.DBA.Helper.CreateHasSettedParameter("KariFlg", entity.KariFlg),
                MelleRa.DBA.Helper.CreateHasSettedParameter("TorokuBi", entity.TorokuBi),
                MelleRa.DBA.Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi),
                MelleRa.DBA.Helper.CreateHasSettedParameter("TorokuUser", entity.TorokuUser),
                MelleRa.DBA.Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)
            }

            Return MelleRa.DBA.Helper.ExecuteNonQuery(tran, System.Data.CommandType.Text, CreateInsertSQL(), objParams)

        End Function
        ''' <summary>
        ''' The column list and the VALUES list are paired by position. Adding or reordering a
        ''' column means changing both lists, plus the parameter array in Insert.
        ''' </summary>
        Private Function CreateInsertSQL() As String
            Dim strSQL As New System.Text.StringBuilder
            With strSQL
                .Append("INSERT INTO パスワード承認通知ファイル " & vbCrLf)
                .Append("( " & vbCrLf)
                .Append("	パスワード,           " & vbCrLf)
                .Append("	承認区分,          " & vbCrLf)
                .Append("	承認設定コード,    " & vbCrLf)
                .Append("	行位置,            " & vbCrLf)
                .Append("	担当者コード,      " & vbCrLf)
                .Append("	申請時,          " & vbCrLf)
                .Append("	承認時,          " & vbCrLf)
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
                .Append("	@Shinsei,          " & vbCrLf)
                .Append("	@Syonin,          " & vbCrLf)
                .Append("	@KariFlg,          " & vbCrLf)
                .Append("	@TorokuBi,          " & vbCrLf)
                .Append("	@KoshinBi,          " & vbCrLf)
                .Append("	@TorokuUser,          " & vbCrLf)
                .Append("	@KoshinUser           " & vbCrLf)
                .Append(") " & vbCrLf)
            End With
            Return strSQL.ToString
        End Function
#End Region

#Region "Update"

        ''' <summary>
        ''' Same connection, transaction, rollback and dispose pattern as the self-contained Insert,
        ''' delegating to the transactional Update.
        ''' </summary>
        Public Function Update(ByVal entity As Entity.entityPasswordSyoninTsuuchiFile) As Integer

            Dim iRet As Integer = 0

            Dim cn As IDbConnection = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)

            Dim tran As IDbTransaction = Nothing

            Try
                cn.Open()

                tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

                iRet = Update(tran, entity)

                tran.Commit()

            Catch ex As Exception

                If IsNothing(tran) = False Then
                    tran.Rollback()
                End If

                Throw
            Finally
                If IsNothing(tran) = False Then
                    tran.Dispose()
                End If

                If IsNothing(cn) = False Then
                    cn.Dispose()
                End If
            End Try

            Return iRet

        End Function

        ''' <summary>
        ''' Binds all twelve entity fields. The UPDATE text refers only to Password, KariFlg,
        ''' SyoninKbn, SyoninSetteiCD, TantosyaCD, Shinsei, Syonin, KoshinBi and KoshinUser, so
        ''' Gyoichi, TorokuBi and TorokuUser have no effect here.
        ''' </summary>
        Public Function Update(ByVal tran As IDbTransaction, ByVal entity As Entity.entityPasswordSyoninTsuuchiFile) As Integer


            Dim objParams As IDataParameter() = {
                MelleRa.DBA.Helper.CreateHasSettedParameter("Password", entity.Password),
                MelleRa.DBA.Helper.CreateHasSettedParameter("SyoninKbn", entity.SyoninKbn),
                MelleRa.DBA.Helper.CreateHasSettedParameter("SyoninSetteiCD", entity.SyoninSetteiCD),
                MelleRa.DBA.Helper.CreateHasSettedParameter("Gyoichi", entity.Gyoichi),
                MelleRa.DBA.Helper.CreateHasSettedParameter("TantosyaCD", entity.TantosyaCD),
                MelleRa.DBA.Helper.CreateHasSettedParameter("Shinsei", entity.Shinsei),
                MelleRa.DBA.Helper.CreateHasSettedParameter("Syonin", entity.Syonin),
                MelleRa.DBA.Helper.CreateHasSettedParameter("KariFlg", entity.KariFlg),
                MelleRa.DBA.Helper.CreateHasSettedParameter("TorokuBi", entity.TorokuBi),
                MelleRa.DBA.Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi),
                MelleRa.DBA.Helper.CreateHasSettedParameter("TorokuUser", entity.TorokuUser),
                MelleRa.DBA.Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)
            }

            Return MelleRa.DBA.Helper.ExecuteNonQuery(tran, System.Data.CommandType.Text, CreateUpdateSQL(), objParams)

        End Function

        ''' <summary>
        ''' Rows are matched on five values: password, flag, kbn, setting code and 担当者コード. 行位置 is
        ''' not in the WHERE clause, so every row sharing those five values gets the same 申請時, 承認時,
        ''' 更新日 and 更新ユーザ. 担当者コード is set from the same parameter it is matched on, so its value
        ''' stays as it was.
        ''' </summary>
        Private Function CreateUpdateSQL() As String

            Dim strSQL As New System.Text.StringBuilder
            With strSQL

                .Append("UPDATE パスワード承認通知ファイル           " & vbCrLf)
                .Append("SET " & vbCrLf)
                .Append("	担当者コード    = @TantosyaCD,     " & vbCrLf)
                .Append("	申請時        = @Shinsei,   " & vbCrLf)
                .Append("	承認時        = @Syonin, " & vbCrLf)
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
                .Append("	担当者コード = @TantosyaCD  " & vbCrLf)

            End With

            Return strSQL.ToString

        End Function

#End Region

#Region "Delete"

        ''' <summary>
        ''' Accepts only a caller's transaction. The four audit positions in the array hold Nothing
        ''' instead of date and user values, because the DELETE text never refers to them.
        ''' </summary>
        Public Function Delete(ByVal tran As IDbTransaction, _
                               ByVal entity As Entity.entityPasswordSyoninTsuuchiFile) As Integer

            Dim objParams As IDataParameter() = {
                MelleRa.DBA.Helper.CreateHasSettedParameter("Password", entity.Password),
                MelleRa.DBA.Helper.CreateHasSettedParameter("SyoninKbn", entity.SyoninKbn),
                MelleRa.DBA.Helper.CreateHasSettedParameter("SyoninSetteiCD", entity.SyoninSetteiCD),
                MelleRa.DBA.Helper.CreateHasSettedParameter("Gyoichi", entity.Gyoichi),
                MelleRa.DBA.Helper.CreateHasSettedParameter("TantosyaCD", entity.TantosyaCD),
                MelleRa.DBA.Helper.CreateHasSettedParameter("Shinsei", entity.Shinsei),
                MelleRa.DBA.Helper.CreateHasSettedParameter("Syonin", entity.Syonin),
                MelleRa.DBA.Helper.CreateHasSettedParameter("KariFlg", entity.KariFlg),
                Nothing,
                Nothing,
                Nothing,
                Nothing
            }

            ' Both the setting code and the staff code are passed to the builder, because blank
            ' values widen what is deleted.
            Return MelleRa.DBA.Helper.ExecuteNonQuery(tran, System.Data.CommandType.Text, CreateDeleteSQL(entity.SyoninSetteiCD, entity.TantosyaCD), objParams)

        End Function

        ''' <summary>
        ''' Password, flag and kbn always restrict the delete, and the two codes narrow it only when
        ''' they are non-empty. For example, a setting code "" with a staff code "" deletes every
        ''' row for that password, flag and kbn. A setting code given with staff code "" deletes
        ''' every staff row under that one code.
        ''' </summary>
        Private Function CreateDeleteSQL(ByVal strSyoninSetteiCD As String, ByVal strTantosyaCD As String) As String

            Dim strSQL As New System.Text.StringBuilder
            With strSQL

                .Append("DELETE FROM パスワード承認通知ファイル " & vbCrLf)
                .Append("WHERE                 " & vbCrLf)
                .Append("	パスワード = @Password  " & vbCrLf)
                .Append("AND                 " & vbCrLf)
                .Append("	仮登録フラグ = @KariFlg  " & vbCrLf)
                .Append("AND                 " & vbCrLf)
                .Append("	承認区分 = @SyoninKbn  " & vbCrLf)
                ' As in the select builder, Nothing compares equal to "" in VB, so a Nothing code
                ' also drops this condition.
                If strSyoninSetteiCD <> "" Then
                    .Append("AND                 " & vbCrLf)
                    .Append("	承認設定コード = @SyoninSetteiCD  " & vbCrLf)
                End If
                If strTantosyaCD <> "" Then
                    .Append("AND                 " & vbCrLf)
                    .Append("	担当者コード = @TantosyaCD  " & vbCrLf)
                End If

            End With

            Return strSQL.ToString

        End Function

#End Region

#Region "Updateテーブルの承認行を上げる処理"

        ''' <summary>
        ''' Renumbers 行位置 for one group, identified by password, flag, kbn and setting code. The
        ''' setting code is always in the filter here, unlike in Delete, so each call compacts
        ''' exactly one code's rows.
        ''' </summary>
        Public Function Update2(ByVal tran As IDbTransaction, ByVal entity As Entity.entityPasswordSyoninTsuuchiFile) As Integer

            Dim objParams As IDataParameter() = {
                MelleRa.DBA.Helper.CreateHasSettedParameter("Password", entity.Password),
                MelleRa.DBA.Helper.CreateHasSettedParameter("SyoninKbn", entity.SyoninKbn),
                MelleRa.DBA.Helper.CreateHasSettedParameter("SyoninSetteiCD", entity.SyoninSetteiCD),
                MelleRa.DBA.Helper.CreateHasSettedParameter("Gyoichi", entity.Gyoichi),
                MelleRa.DBA.Helper.CreateHasSettedParameter("TantosyaCD", entity.TantosyaCD),
                MelleRa.DBA.Helper.CreateHasSettedParameter("Shinsei", entity.Shinsei),
                MelleRa.DBA.Helper.CreateHasSettedParameter("Syonin", entity.Syonin),
                MelleRa.DBA.Helper.CreateHasSettedParameter("KariFlg", entity.KariFlg),
                Nothing,
                Nothing,
                Nothing,
                Nothing
            }

            Return MelleRa.DBA.Helper.ExecuteNonQuery(tran, System.Data.CommandType.Text, CreateUpdateSQL2(), objParams)

        End Function

        Private Function CreateUpdateSQL2() As String

            Dim strSQL As New System.Text.StringBuilder
            With strSQL

                .Append("UPDATE パスワード承認通知ファイル   " & vbCrLf)
                .Append("SET    行位置 = 新行位置   " & vbCrLf)
                .Append("FROM   パスワード承認通知ファイル,   " & vbCrLf)
                .Append(" ( SELECT    " & vbCrLf)
                ' ROW_NUMBER starts at 1 and follows the old 行位置 order, so the rows keep their
                ' relative order and only the gaps close.
                .Append("      ROW_NUMBER() OVER (ORDER BY 行位置 ) AS 新行位置 ,行位置   " & vbCrLf)
                .Append("      FROM パスワード承認通知ファイル   " & vbCrLf)
                .Append("      WHERE                 " & vbCrLf)
                .Append("        パスワード = @Password  " & vbCrLf)
                .Append("      AND                 " & vbCrLf)
                .Append("	     仮登録フラグ = @KariFlg  " & vbCrLf)
                .Append("      AND                 " & vbCrLf)
                .Append("        承認区分 = @SyoninKbn  " & vbCrLf)
                .Append("      AND                 " & vbCrLf)
                .Append("        承認設定コード = @SyoninSetteiCD  " & vbCrLf)
                .Append(" ) AS 更新用   " & vbCrLf)
                ' The join on 行位置 alone would match rows of other groups that happen to share a
                ' line number. Repeating the four group filters in the outer WHERE keeps the
                ' update confined to the group numbered in 更新用.
                .Append("WHERE パスワード承認通知ファイル.行位置 = 更新用.行位置 AND   " & vbCrLf)
                .Append("	パスワード = @Password  " & vbCrLf)
                .Append("AND                 " & vbCrLf)
                .Append("	仮登録フラグ = @KariFlg  " & vbCrLf)
                .Append("AND                 " & vbCrLf)
                .Append("	承認区分 = @SyoninKbn  " & vbCrLf)
                .Append("AND                 " & vbCrLf)
                .Append("	承認設定コード = @SyoninSetteiCD  " & vbCrLf)

            End With

            Return strSQL.ToString

        End Function

#End Region

    End Class
End Namespace
