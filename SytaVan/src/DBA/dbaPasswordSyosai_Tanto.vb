Namespace DBA
    ''' <summary>
    ''' Database access for パスワード詳細担当者ファイル, the staff assigned to each password per group and 区分. A
    ''' row is identified by password, group, 区分 and staff code.
    ''' </summary>
    Public Class dbaPasswordSyosai_Tanto
        Inherits MelleRa.DBA.DataAccessBase

#Region "Select"

        ''' <summary>
        ''' Returns the staff rows for one password, group and 区分, ordered by staff code.
        ''' </summary>
        Public Function SelectListData(ByVal strPassword As String, ByVal blnGroup As Boolean, ByVal strKbn As String) As DataTable

            Dim ds As DataSet = Nothing

            ' The placeholder names in this array match the three placeholders in
            ' CreateListDataSQL. The Boolean blnGroup is bound straight to the グループ column, so
            ' True and False select two separate sets of rows for the same password.
            Dim objParams As IDataParameter() = { _
            MelleRa.DBA.Helper.CreateHasSettedParameter("@Password", strPassword), _
                                                MelleRa.DBA.Helper.CreateHasSettedParameter("@Group", blnGroup), _
                                                MelleRa.DBA.Helper.CreateHasSettedParameter("@Kbn", strKbn) _
                                                }

            ' Every filter is always applied here; unlike the approval notification query, an
            ' empty strKbn is not dropped from the WHERE clause but compared literally, so it
            ' matches only rows whose 区分 equals that value.
            ds = MelleRa.DBA.Helper.ExecuteDataset(MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer),
                                                       CommandType.Text,
                                                       CreateListDataSQL(),
                                                       objParams)

            ' Zero rows is returned as Nothing rather than as an empty table, so callers must test
            ' for Nothing.
            If IsNothing(ds) = False Then
                If IsNothing(ds.Tables(0)) = False Then
                    ' A zero-row result falls through to Return Nothing, so an empty staff list
                    ' and a missing password look the same to the caller.
                    If ds.Tables(0).Rows.Count <> 0 Then
                        Return ds.Tables(0)
                    End If
                End If
            End If

            Return Nothing

        End Function

        ''' <summary>
        ''' The SQL text is fixed and takes no arguments; all variation comes from the parameter
        ''' values bound in SelectListData.
        ''' </summary>
        Private Function CreateListDataSQL() As String

            Dim strSQL As New System.Text.StringBuilder
            With strSQL

                .Append("SELECT " & vbCrLf)
                .Append("	*  " & vbCrLf)
                .Append("FROM " & vbCrLf)
                .Append("	パスワード詳細担当者ファイル " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	パスワード = @Password " & vbCrLf)
                .Append("AND " & vbCrLf)
                .Append("	グループ = @Group " & vbCrLf)
                .Append("AND " & vbCrLf)
                .Append("	区分 = @Kbn " & vbCrLf)
                ' Sorting by staff code gives callers a stable order, because this table has no
                ' position column.
                .Append("ORDER BY " & vbCrLf)
                .Append("	担当者コード " & vbCrLf)

            End With

            Return strSQL.ToString

        End Function

#End Region

#Region "Insert"

        ''' <summary>
        ''' Uses its own connection and ReadCommitted transaction. On failure it rolls back and
        ''' rethrows, and it always disposes the transaction and connection. Use the overload with a
        ''' transaction to group several writes.
        ''' </summary>
        Public Function Insert(ByVal entity As Entity.entityPasswordSyosai_Tanto) As Integer

            Dim iRet As Integer = 0

            Dim cn As IDbConnection = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)

            Dim tran As IDbTransaction = Nothing

            Try
                ' The connection must be open before BeginTransaction can be called on it.
                cn.Open()

                tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

                ' The overload runs the insert inside this transaction; the wrapper itself adds no
                ' SQL of its own.
                iRet = Insert(tran, entity)

                ' Commit is reached only when the insert did not throw, so a failed insert never
                ' leaves a committed row.
                tran.Commit()

            Catch ex As Exception

                ' tran is still Nothing when Open or BeginTransaction failed, and this check keeps
                ' the catch block from raising a second exception that would hide the first.
                If IsNothing(tran) = False Then
                    tran.Rollback()
                End If

                ' A bare Throw rethrows the same exception with its original stack trace, after
                ' the rollback has run.
                Throw
            Finally
                If IsNothing(tran) = False Then
                    tran.Dispose()
                End If

                If IsNothing(cn) = False Then
                    cn.Dispose()
                End If
            End Try

            ' The value returned is whatever the overload's ExecuteNonQuery returned, not a flag
            ' of its own.
            Return iRet

        End Function

        ''' <summary>
        ''' This overload joins the caller's transaction and neither commits nor disposes it.
        ''' Several inserts can therefore commit or roll back together, for example after Delete2 in
        ''' the same transaction, so that the staff list is replaced as a whole.
        ''' </summary>
        Public Function Insert(ByVal tran As IDbTransaction, ByVal entity As Entity.entityPasswordSyosai_Tanto) As Integer

            ' The fourth slot is Nothing and matches no placeholder in the SQL. Entity.TantoCD is
            ' bound as @Code, which is the name CreateInsertSQL, CreateUpdateSQL and
            ' CreateDeleteSQL all use for the staff-code column.
            Dim objParams As IDataParameter() = { _
                                                MelleRa.DBA.Helper.CreateHasSettedParameter("@Password", entity.Password), _
                                                MelleRa.DBA.Helper.CreateHasSettedParameter("@Group", entity.Group), _
                                                MelleRa.DBA.Helper.CreateHasSettedParameter("@Kbn", entity.Kbn), _
                                                Nothing, _
                                                MelleRa.DBA.Helper.CreateHasSettedParameter("@Code", entity.TantoCD), _
                                                MelleRa.DBA.Helper.CreateHasSettedParameter("TorokuBi", entity.TorokuBi), _
                                                MelleRa.DBA.Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi), _
                                                MelleRa.DBA.Helper.CreateHasSettedParameter("TorokuUser", entity.TorokuUser), _
                                                MelleRa.DBA.Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser) _
                                                }

            Return MelleRa.DBA.Helper.ExecuteNonQuery(tran, System.Data.CommandType.Text, CreateInsertSQL(), objParams)

        End Function

        Private Function CreateInsertSQL() As String

            Dim strSQL As New System.Text.StringBuilder
            With strSQL

                ' The INSERT writes all eight columns, both the four key columns and both pairs of
                ' registration and update stamps, so the entity must carry every value.
                .Append("INSERT INTO パスワード詳細担当者ファイル " & vbCrLf)
                .Append("( " & vbCrLf)
                .Append("	パスワード,         " & vbCrLf)
                .Append("	グループ,         " & vbCrLf)
                .Append("	区分,              " & vbCrLf)
                .Append("	担当者コード,             " & vbCrLf)
                .Append("	登録日,           " & vbCrLf)
                .Append("	更新日,           " & vbCrLf)
                .Append("	登録ユーザ,       " & vbCrLf)
                .Append("	更新ユーザ        " & vbCrLf)
                .Append(") " & vbCrLf)
                .Append("VALUES " & vbCrLf)
                .Append("( " & vbCrLf)
                .Append("	@Password,           " & vbCrLf)
                .Append("	@Group,           " & vbCrLf)
                .Append("	@Kbn,           " & vbCrLf)
                .Append("	@Code,          " & vbCrLf)
                .Append("	@TorokuBi,        " & vbCrLf)
                .Append("	@KoshinBi,        " & vbCrLf)
                .Append("	@TorokuUser,      " & vbCrLf)
                .Append("	@KoshinUser       " & vbCrLf)
                .Append(") " & vbCrLf)

            End With

            Return strSQL.ToString

        End Function

#End Region

#Region "Update"

        ''' <summary>
        ''' Changes nothing but the update date and user of one exact row, matched by all four key
        ''' columns. Registration stamps are passed but not referenced. If no row matches, nothing
        ''' is written.
        ''' </summary>
        Public Function Update(ByVal tran As IDbTransaction, ByVal entity As Entity.entityPasswordSyosai_Tanto) As Integer

            ' The array has the same shape as Insert's. Only @Password, @Group, @Kbn, @Code,
            ' @KoshinBi and @KoshinUser appear in the UPDATE text.
            Dim objParams As IDataParameter() = { _
                                                MelleRa.DBA.Helper.CreateHasSettedParameter("@Password", entity.Password), _
                                                MelleRa.DBA.Helper.CreateHasSettedParameter("@Group", entity.Group), _
                                                MelleRa.DBA.Helper.CreateHasSettedParameter("@Kbn", entity.Kbn), _
                                                Nothing, _
                                                MelleRa.DBA.Helper.CreateHasSettedParameter("@Code", entity.TantoCD), _
                                                MelleRa.DBA.Helper.CreateHasSettedParameter("TorokuBi", entity.TorokuBi), _
                                                MelleRa.DBA.Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi), _
                                                MelleRa.DBA.Helper.CreateHasSettedParameter("TorokuUser", entity.TorokuUser), _
                                                MelleRa.DBA.Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser) _
                                                }

            ' The return value is the helper's ExecuteNonQuery result. A caller can compare it
            ' with zero to detect that no row had this key.
            Return MelleRa.DBA.Helper.ExecuteNonQuery(tran, System.Data.CommandType.Text, CreateUpdateSQL(), objParams)

        End Function

        Private Function CreateUpdateSQL() As String

            Dim strSQL As New System.Text.StringBuilder
            With strSQL

                .Append("UPDATE パスワード詳細担当者ファイル " & vbCrLf)
                .Append("SET " & vbCrLf)
                .Append("	更新日       = @KoshinBi,      " & vbCrLf)
                .Append("	更新ユーザ   = @KoshinUser     " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	パスワード   = @Password " & vbCrLf)
                .Append("AND " & vbCrLf)
                .Append("	グループ = @Group " & vbCrLf)
                .Append("AND " & vbCrLf)
                .Append("	区分         = @Kbn " & vbCrLf)
                .Append("AND " & vbCrLf)
                .Append("	担当者コード       = @Code " & vbCrLf)
            End With

            Return strSQL.ToString

        End Function
#End Region

#Region "Update2"
        ''' <summary>
        ''' Moves every staff row of one password and group to the password in entity.PasswordU,
        ''' across all 区分 values and staff codes, and stamps each moved row with the update date and
        ''' user. For example, rows (P1, True, A, 001) and (P1, True, B, 002) both become PasswordU,
        ''' while P1's rows with group False stay as they are.
        ''' </summary>
        Public Function Update2(ByVal tran As IDbTransaction, ByVal entity As Entity.entityPasswordSyosai_Tanto) As Integer

            ' Unlike the other methods, this array holds only the five values the SQL uses, with
            ' no Nothing padding. Kbn and TantoCD are not passed, so they cannot narrow the
            ' update.
            Dim objParams As IDataParameter() = { _
                                                MelleRa.DBA.Helper.CreateHasSettedParameter("@Password", entity.Password), _
                                                MelleRa.DBA.Helper.CreateHasSettedParameter("@KoshinBi", entity.KoshinBi), _
                                                MelleRa.DBA.Helper.CreateHasSettedParameter("@KoshinUser", entity.KoshinUser), _
                                                MelleRa.DBA.Helper.CreateHasSettedParameter("@PasswordU", entity.PasswordU), _
                                                MelleRa.DBA.Helper.CreateHasSettedParameter("@Group", entity.Group) _
                                                }

            Return MelleRa.DBA.Helper.ExecuteNonQuery(tran, System.Data.CommandType.Text, CreateUpdate2SQL(), objParams)

        End Function

        Private Function CreateUpdate2SQL() As String

            Dim strSQL As New System.Text.StringBuilder
            With strSQL

                .Append("UPDATE パスワード詳細担当者ファイル " & vbCrLf)
                .Append("SET " & vbCrLf)
                ' This rewrites a key column, so later reads must use the new password. Rows in
                ' パスワード承認通知ファイル are not updated here.
                .Append("	パスワード   = @PasswordU, " & vbCrLf)
                .Append("	更新日       = @KoshinBi, " & vbCrLf)
                .Append("	更新ユーザ   = @KoshinUser " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                ' Rows are matched on the old password in @Password. @PasswordU only supplies the
                ' new value, so passing the same value in both fields leaves the key unchanged and
                ' only refreshes the update stamps.
                .Append("	パスワード = @Password " & vbCrLf)
                .Append("AND " & vbCrLf)
                ' Only the group narrows the match. No 区分 or staff-code condition exists, which is
                ' why the whole set of staff rows moves at once.
                .Append("   グループ = @Group   " & vbCrLf)

            End With

            Return strSQL.ToString

        End Function
#End Region

#Region "Delete"

        ''' <summary>
        ''' Removes exactly one staff row, matched on password, group, 区分 and staff code. Stamp
        ''' values are not needed and are passed as Nothing.
        ''' </summary>
        Public Function Delete(ByVal tran As IDbTransaction, ByVal entity As Entity.entityPasswordSyosai_Tanto) As Integer

            ' The array keeps the nine-slot shape of Insert. Only the four key values are real;
            ' the stamp slots are Nothing because DELETE references no stamp.
            Dim objParams As IDataParameter() = { _
                           MelleRa.DBA.Helper.CreateHasSettedParameter("@Password", entity.Password), _
                                               MelleRa.DBA.Helper.CreateHasSettedParameter("@Group", entity.Group), _
                                               MelleRa.DBA.Helper.CreateHasSettedParameter("@Kbn", entity.Kbn), _
                                               Nothing, _
                                               MelleRa.DBA.Helper.CreateHasSettedParameter("@Code", entity.TantoCD), _
                                               Nothing, _
                                               Nothing, _
                                               Nothing, _
                                               Nothing _
                                               }

            ' The result is the number of rows the helper reports as removed; zero means no row
            ' had this exact key, and no error is raised for that.
            Return MelleRa.DBA.Helper.ExecuteNonQuery(tran, System.Data.CommandType.Text, CreateDeleteSQL(), objParams)

        End Function

        Private Function CreateDeleteSQL() As String

            Dim strSQL As New System.Text.StringBuilder
            With strSQL

                .Append("DELETE FROM パスワード詳細担当者ファイル " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	パスワード   = @Password " & vbCrLf)
                .Append("AND " & vbCrLf)
                .Append("	グループ = @Group " & vbCrLf)
                .Append("AND " & vbCrLf)
                .Append("	区分         = @Kbn " & vbCrLf)
                .Append("AND " & vbCrLf)
                ' All four key conditions are always present, so an empty TantoCD matches only a
                ' row whose staff code equals that value; it does not widen the delete.
                .Append("	担当者コード       = @Code " & vbCrLf)

            End With

            Return strSQL.ToString

        End Function
#End Region

#Region "Delete"

        ''' <summary>
        ''' Removes every staff row for the password, group and 区分 at once, whatever the staff code.
        ''' An entity's TantoCD has no effect here.
        ''' </summary>
        Public Function Delete2(ByVal tran As IDbTransaction, ByVal entity As Entity.entityPasswordSyosai_Tanto) As Integer

            ' Only @Password, @Group and @Kbn are bound. The staff-code slot is Nothing as well,
            ' because CreateDeleteSQL2 has no @Code placeholder.
            Dim objParams As IDataParameter() = { _
                           MelleRa.DBA.Helper.CreateHasSettedParameter("@Password", entity.Password), _
                                               MelleRa.DBA.Helper.CreateHasSettedParameter("@Group", entity.Group), _
                                               MelleRa.DBA.Helper.CreateHasSettedParameter("@Kbn", entity.Kbn), _
                                               Nothing, _
                                               Nothing, _
                                               Nothing, _
                                               Nothing, _
                                               Nothing, _
                                               Nothing _
                                               }

            ' Running this in the caller's transaction, followed by one Insert per staff code,
            ' lets a rollback restore the previous list if any insert fails.
            Return MelleRa.DBA.Helper.ExecuteNonQuery(tran, System.Data.CommandType.Text, CreateDeleteSQL2(), objParams)

        End Function

        Private Function CreateDeleteSQL2() As String

            Dim strSQL As New System.Text.StringBuilder
            With strSQL

                ' Without a staff-code condition, this removes every staff member's row for the
                ' password, group and 区分, so the count returned can be greater than one.
                .Append("DELETE FROM パスワード詳細担当者ファイル " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	パスワード   = @Password " & vbCrLf)
                .Append("AND " & vbCrLf)
                .Append("	グループ = @Group " & vbCrLf)
                .Append("AND " & vbCrLf)
                .Append("	区分         = @Kbn " & vbCrLf)

            End With

            Return strSQL.ToString

        End Function
#End Region
    End Class
End Namespace
