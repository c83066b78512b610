' Reads, filters, inserts, updates and deletes rows of the 総括登録_備考 table over a SQL Server
' connection that each method obtains from Helper.GetConnection with the same arguments. Each
' public method pairs with a private builder that returns the SQL text, while the public method
' builds the parameters through Helper and runs the statement. The select methods return Nothing
' instead of an empty table or entity when no row comes back. Insert and Update each have two
' overloads: the one taking only an entity opens its own connection and ReadCommitted transaction
' and delegates to the one taking a transaction. Delete and Delete2 only take a caller's
' transaction, so the caller must open, commit and dispose it.
Imports System.Text
Imports MelleRa.DBA
Imports EvmeFen.Converter
Imports SytaVan.Entity

Namespace DBA
    ''' <summary>
    ''' The class declares no fields, so instances keep no state between calls; every method either
    ''' opens its own connection or works on the transaction it is given.
    ''' </summary>
    Public Class dbaSokatsuToroku_Biko
        Inherits MelleRa.DBA.DataAccessBase

#Region " メソッド "
#Region "全一覧取得"
        ''' <summary>
        ''' Returns every row ordered by 位置, or Nothing when the query yields zero rows, so callers
        ''' must test for Nothing rather than for Rows.Count = 0.
        ''' </summary>
        Public Function SelectListData() As DataTable
            Dim ds As DataSet = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), _
                                                      CommandType.Text, _
                                                      CreateListDataSQL())

            ' These nested checks turn a missing dataset or an empty result into Nothing; only a
            ' table with at least one row is returned.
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
        ''' Uses Select *, so the returned columns and their order follow the table definition
        ''' rather than a fixed list like the other queries in this class.
        ''' </summary>
        Private Function CreateListDataSQL() As String
            Dim bsSQL As New StringBuilder

            With bsSQL
                .Append("Select " & vbCrLf)
                .Append("	*    " & vbCrLf)
                .Append("From " & vbCrLf)
                .Append("	総括登録_備考 " & vbCrLf)
                .Append("Order By " & vbCrLf)
                .Append("	位置 " & vbCrLf)

            End With

            Return bsSQL.ToString
        End Function
#End Region

#Region "SelectListData2"
        ''' <summary>
        ''' Each string filter is skipped when it is Nothing or "", because VB compares a Nothing
        ''' string as equal to ""; bolDelFlg has no such skip and is always applied. The result is
        ''' Nothing when no row matches.
        ''' </summary>
        Public Function SelectListData2(ByVal strName As String, _
                                   ByVal bolDelFlg As Boolean, _
                                   ByVal strTorokubiST As String, _
                                   ByVal strTorokubiEN As String, _
                                   ByVal strKoshinbiST As String, _
                                   ByVal strKoshinbiEN As String, _
                                   ByVal strTorokuUser As String, _
                                   ByVal strKoshinUser As String _
                                   ) As DataTable
            ' aryParam is filled by CreateListDataSQL2 as it appends each optional clause, so the
            ' SQL text and the parameter list always carry the same set of named parameters.
            Dim aryParam As ArrayList = New ArrayList
            Dim clsParam As MelleRa.ParamController = New MelleRa.ParamController
            Dim d(0) As IDataParameter
            Dim strSQL As String

            ' The builder must run before ConvArrayToParam, since it is the builder that populates
            ' aryParam through clsParam.
            strSQL = CreateListDataSQL2(strName, _
                                        bolDelFlg, _
                                        strTorokubiST, _
                                        strTorokubiEN, _
                                        strKoshinbiST, _
                                        strKoshinbiEN, _
                                        strTorokuUser, _
                                        strKoshinUser, _
                                        aryParam, clsParam)

            ' Moves the collected parameters into d, which is then passed with the SQL text to
            ' ExecuteDataset.
            clsParam.ConvArrayToParam(aryParam, d)

            Dim ds As DataSet = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), _
                                                       CommandType.Text, _
                                                       strSQL, _
                                                       d)

            If Not IsNothing(ds) Then
                If Not IsNothing(ds.Tables(0)) Then
                    If ds.Tables(0).Rows.Count <> 0 Then
                        Return ds.Tables(0)
                    End If
                End If
            End If

            Return Nothing
        End Function
        Private Function CreateListDataSQL2(ByVal strName As String, _
                                     ByVal bolDelFlg As Boolean, _
                                     ByVal strTorokubiST As String, _
                                     ByVal strTorokubiEN As String, _
                                     ByVal strKoshinbiST As String, _
                                     ByVal strKoshinbiEN As String, _
                                     ByVal strTorokuUser As String, _
                                     ByVal strKoshinUser As String, _
                                     ByRef ArySearch As ArrayList, _
                                     ByRef clsParam As MelleRa.ParamController _
                                     ) As String
            Dim bsSQL As New StringBuilder

            With bsSQL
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
                .Append("	総括登録_備考 " & vbCrLf)
                .Append("Where " & vbCrLf)
                ' This first condition lets every later optional clause start with AND without
                ' tracking whether it is the first one; it also drops rows whose NO equals ''.
                .Append("   (NO <> '')          " & vbCrLf)

                '名称
                If strName <> Nothing Then
                    .Append(" AND " & vbCrLf)
                    .Append("	名称 like @strName  " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strName", "%" & strName & "%")
                End If

                ' The deletion flag is always part of the filter, so one call lists either flagged
                ' or unflagged rows, never both.
                .Append(" AND " & vbCrLf)
                .Append("  (削除フラグ = @bolDelFlg) " & vbCrLf)
                clsParam.AttachParameter(ArySearch, "@bolDelFlg", bolDelFlg)

                '登録年月日開始
                If strTorokubiST <> Nothing Or strTorokubiEN <> Nothing Then
                    .Append(" AND " & vbCrLf)

                    If strTorokubiST <> Nothing And strTorokubiEN = Nothing Then
                        ' Start only: rows registered on or after the start day, compared on the
                        ' date part only.
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) " & vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)
                    End If

                    '登録年月日終了
                    If strTorokubiST = Nothing And strTorokubiEN <> Nothing Then
                        ' End only: the end day is inclusive because the time part was dropped by
                        ' the 10-character conversion.
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) " & vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)
                    End If

                    '登録年月日開始・終了
                    If strTorokubiST <> Nothing And strTorokubiEN <> Nothing Then
                        ' Both bounds give an inclusive range, joined with its own AND; both
                        ' parameters are attached here, not in the single-bound branches.
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) " & vbCrLf)
                        .Append("AND " & vbCrLf)
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) " & vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)
                        clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)
                    End If

                End If

                '更新年月日開始
                If strKoshinbiST <> Nothing Or strKoshinbiEN <> Nothing Then
                    .Append(" AND " & vbCrLf)

                    If strKoshinbiST <> Nothing And strKoshinbiEN = Nothing Then
                        ' Start only for 更新日, with the same yyyy/mm/dd string comparison rule.
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinbiST) " & vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strKoshinbiST", strKoshinbiST)
                    End If

                    '更新年月日終了
                    If strKoshinbiST = Nothing And strKoshinbiEN <> Nothing Then
                        ' End only for 更新日, with the end day inclusive.
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinbiEN) " & vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strKoshinbiEN", strKoshinbiEN)
                    End If

                    '更新年月日開始・終了
                    If strKoshinbiST <> Nothing And strKoshinbiEN <> Nothing Then
                        ' Both bounds for 更新日, each attached as its own parameter.
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinbiST) " & vbCrLf)
                        .Append("AND " & vbCrLf)
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinbiEN) " & vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strKoshinbiST", strKoshinbiST)
                        clsParam.AttachParameter(ArySearch, "@strKoshinbiEN", strKoshinbiEN)
                    End If

                End If

                '登録ユーザ
                If strTorokuUser <> Nothing Then
                    .Append(" AND " & vbCrLf)
                    .Append("	登録ユーザ like @strTorokuUser  " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strTorokuUser", "%" & strTorokuUser & "%")
                End If

                '更新ユーザ
                If strKoshinUser <> Nothing Then
                    .Append(" AND " & vbCrLf)
                    .Append("	更新ユーザ like @strKoshinUser  " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strKoshinUser", "%" & strKoshinUser & "%")
                End If
                ' ORDER BY is appended after every optional clause so it always ends the
                ' statement.
                .Append("   ORDER BY       " & vbCrLf)
                .Append("            位置    " & vbCrLf)

            End With

            Return bsSQL.ToString
        End Function
#End Region

#Region "SelectUser F-112でテキストに入力した名前を代入し、SELECT文を実行する"
        ''' <summary>
        ''' Looks up by exact 名称 and converts only the first returned row into an entity; if several
        ''' rows share the name, the rest are ignored, and Nothing is returned when none match.
        ''' </summary>
        Public Function SelectUserData(ByVal Meisyo As String) As Entity.entityMast
            Dim Para As IDataParameter = _
                    Helper.CreateHasSettedParameter("@Meisyo", Meisyo)
            Dim ds As DataSet = _
                Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), _
                                      CommandType.Text, _
                                      CreateUserDataSQL(), _
                                      Para)

            If IsNothing(ds) = False Then
                If IsNothing(ds.Tables(0)) = False Then
                    If ds.Tables(0).Rows.Count <> 0 Then
                        Return ConvertDataSetToEntity(ds.Tables(0))
                    End If
                End If
            End If

            Return Nothing
        End Function
        ''' <summary>
        ''' Unlike the other statements, this one qualifies the table with the dbo schema.
        ''' </summary>
        Private Function CreateUserDataSQL() As String
            Dim bsSQL As New StringBuilder

            With bsSQL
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
                .Append("	dbo.総括登録_備考 " & vbCrLf)
                .Append("Where " & vbCrLf)
                .Append("	名称 = @Meisyo " & vbCrLf)
            End With

            Return bsSQL.ToString
        End Function
        ''' <summary>
        ''' Expects dt to hold at least one row, which SelectUserData checks before calling; only
        ''' row 0 is read.
        ''' </summary>
        Private Function ConvertDataSetToEntity(ByVal dt As DataTable) As Entity.entityMast
            Dim ent As New Entity.entityMast
            Dim row As DataRow

            With ent
                row = dt.Rows(0)

                ' The column is named NO in the query; DataRow lookup by name falls back to a
                ' case-insensitive match, so "No" still finds it.
                .No = ConvNullToString(row("No"), "")
                .Ichi = ConvNullToString(row("位置"), "")
                .Meisyo = ConvNullToString(row("名称"), "")

                'Modify 2015/04/08 Start

                If Not IsDBNull(row("登録日")) Then
                    ' Formatting to yyyy/MM/dd and converting back with CDate drops the time of
                    ' day, so a value stamped in the afternoon becomes midnight of the same day. A
                    ' null date leaves TorokuBi at the entity's default.
                    .TorokuBi = CDate(ConvDateToString(CDate(row("登録日")), "yyyy/MM/dd", CStr(Date.MinValue)))
                End If

                If Not IsDBNull(row("更新日")) Then
                    ' Same date-only handling for 更新日; a null leaves KoshinBi untouched.
                    .KoshinBi = CDate(ConvDateToString(CDate(row("更新日")), "yyyy/MM/dd", CStr(Date.MinValue)))
                End If

                ' Maps the flag to 0 or 1: null and a value matching "False" give 0, while "True"
                ' and any other value give 1.
                If IsDBNull(row("削除フラグ")) Then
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

                'Modify 2015/04/08 End

                .TorokuUser = ConvNullToString(row("登録ユーザ"), "")
                .KoshinUser = ConvNullToString(row("更新ユーザ"), "")
            End With

            Return ent
        End Function
#End Region

#Region "Insert"
        ''' <summary>
        ''' Opens its own connection and ReadCommitted transaction, commits on success, and returns
        ''' the affected row count from the transaction overload.
        ''' </summary>
        Public Function Insert(ByVal entity As entityMast) As Integer

            Dim result As Integer = 0

            Dim cn As IDbConnection = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)

            Dim tran As IDbTransaction = Nothing

            Try

                ' If Open fails, tran is still Nothing, so the Catch block skips the rollback and
                ' only rethrows.
                cn.Open()

                tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)


                result = Insert(tran, entity)

                tran.Commit()

            Catch ex As Exception

                If IsNothing(tran) = False Then

                    tran.Rollback()

                End If

                ' A bare Throw rethrows the original exception with its stack intact after the
                ' rollback.
                Throw

            Finally

                ' The Finally block disposes the transaction and connection on both the success
                ' path and the failure path.
                If IsNothing(tran) = False Then

                    tran.Dispose()

                End If

                If IsNothing(cn) = False Then

                    cn.Dispose()

                End If

            End Try

            Return result

        End Function

        ''' <summary>
        ''' Runs inside the caller's transaction and leaves the commit or rollback to the caller. NO
        ''' is not in the column list, so this method never supplies it.
        ''' </summary>
        Public Function Insert(ByVal tran As IDbTransaction, ByVal entity As entityMast) As Integer

            Dim strSql As String
            Dim para(6) As IDataParameter

            para(0) = Helper.CreateHasSettedParameter("Ichi", entity.Ichi)
            para(1) = Helper.CreateHasSettedParameter("Name", entity.Meisyo)
            para(2) = Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg)
            para(3) = Helper.CreateHasSettedParameter("TorokuBi", entity.TorokuBi)
            ' When KoshinBi equals its type's default (Nothing), the column receives DBNull.
            ' TorokuBi has no such check and is passed as it stands.
            If entity.KoshinBi = Nothing Then
                para(4) = Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
            Else
                para(4) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
            End If
            para(5) = Helper.CreateHasSettedParameter("TorokuUser", entity.TorokuUser)
            para(6) = Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

            strSql = CreateInsertSQL()

            Return Helper.ExecuteNonQuery(tran, CommandType.Text, strSql, para)

        End Function
        ''' <summary>
        ''' Each column in the column list lines up by position with the value of the same index in
        ''' the VALUES list; adding a column means adding it to both and adding a matching parameter
        ''' in Insert.
        ''' </summary>
        Private Function CreateInsertSQL() As String
            Dim bsSQL As New StringBuilder

            With bsSQL
                .Append("INSERT INTO 総括登録_備考 " & vbCrLf)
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
                .Append("	@KoshinBi,        " & vbCrLf)
                .Append("	@TorokuUser,      " & vbCrLf)
                .Append("	@KoshinUser       " & vbCrLf)
                .Append(") " & vbCrLf)
            End With

            Return bsSQL.ToString
        End Function
#End Region

#Region "Delete"
        ''' <summary>
        ''' Deletes by NO inside the caller's transaction and returns the number of rows removed,
        ''' which is 0 when no row has that NO.
        ''' </summary>
        Public Function Delete(ByVal tran As System.Data.IDbTransaction, ByVal entity As Entity.entityMast) As Integer
            Dim para(0) As IDataParameter
            Dim strSQL As String

            para(0) = Helper.CreateHasSettedParameter("@No", entity.No)

            strSQL = CreateDeleteSQL()

            Return Helper.ExecuteNonQuery(tran, CommandType.Text, strSQL, para)
        End Function
        Private Function CreateDeleteSQL() As String
            Dim bsSQL As New StringBuilder

            With bsSQL
                .Append("DELETE FROM 総括登録_備考 " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	NO = @No " & vbCrLf)

            End With

            Return bsSQL.ToString
        End Function
#End Region

#Region "Delete2"
        ''' <summary>
        ''' Deletes every row whose 位置 equals entity.Ichi inside the caller's transaction and
        ''' returns the count removed.
        ''' </summary>
        Public Function Delete2(ByVal tran As System.Data.IDbTransaction, ByVal entity As Entity.entityMast) As Integer
            Dim para(0) As IDataParameter
            Dim strSQL As String

            para(0) = Helper.CreateHasSettedParameter("@Ichi", entity.Ichi)

            strSQL = CreateDeleteSQL2()

            Return Helper.ExecuteNonQuery(tran, CommandType.Text, strSQL, para)
        End Function
        Private Function CreateDeleteSQL2() As String
            Dim bsSQL As New StringBuilder

            With bsSQL
                .Append("DELETE FROM 総括登録_備考 " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	位置 = @Ichi " & vbCrLf)

            End With

            Return bsSQL.ToString
        End Function
#End Region

#Region "Update"
        ''' <summary>
        ''' Follows the same own-connection, ReadCommitted, commit-or-rollback-and-rethrow pattern
        ''' as the single-argument Insert.
        ''' </summary>
        Public Function Update(ByVal entity As entityMast) As Integer

            Dim result As Integer = 0

            Dim cn As IDbConnection = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)

            Dim tran As IDbTransaction = Nothing

            Try

                cn.Open()

                tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

                ' Delegates to the transaction overload so that the update logic lives in one
                ' place.
                result = Update(tran, entity)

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

            Return result

        End Function
        ''' <summary>
        ''' Matches by NO. 登録日 and 登録ユーザ are not sent, so the registration fields keep their stored
        ''' values.
        ''' </summary>
        Public Function Update(ByVal tran As IDbTransaction, ByVal entity As entityMast) As Integer

            Dim strSql As String
            Dim para(5) As IDataParameter

            para(0) = Helper.CreateHasSettedParameter("No", entity.No)
            para(1) = Helper.CreateHasSettedParameter("Ichi", entity.Ichi)
            para(2) = Helper.CreateHasSettedParameter("Name", entity.Meisyo)
            para(3) = Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg)

            ' As in Insert, an unset KoshinBi is written as NULL rather than as the default date.
            If entity.KoshinBi = Nothing Then
                para(4) = Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
            Else
                para(4) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
            End If

            para(5) = Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

            strSql = CreateUpdateSQL()

            Return Helper.ExecuteNonQuery(tran, CommandType.Text, strSql, para)

        End Function

        ''' <summary>
        ''' Only the columns named in SET change, and the WHERE on NO limits the update to rows with
        ''' that key.
        ''' </summary>
        Private Function CreateUpdateSQL() As String
            Dim bsSQL As New StringBuilder

            With bsSQL
                .Append("UPDATE 総括登録_備考           " & vbCrLf)
                .Append("SET " & vbCrLf)
                .Append("	位置          = @Ichi,            " & vbCrLf)
                .Append("	名称          = @Name,          " & vbCrLf)
                .Append("	削除フラグ    = @DelFlg,        " & vbCrLf)
                .Append("	更新日        = @KoshinBi,      " & vbCrLf)
                .Append("	更新ユーザ    = @KoshinUser     " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	NO     = @No                   " & vbCrLf)

            End With

            Return bsSQL.ToString
        End Function
#End Region

#Region "GetName"
        Public Function GetName(ByVal No As String) As String
            Dim para(0) As IDataParameter
            para(0) = Helper.CreateHasSettedParameter("@No", No)
            Dim hensu As String

            hensu = ConvNullToString(Helper.ExecuteScalar(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), _
                                       CommandType.Text, _
                                       CreateGetNameSQL(), _
                                       para), "")

            Return hensu

        End Function

        ''' <summary>
        ''' Only the NO column is selected, so this serves as a check that a row with that NO
        ''' exists.
        ''' </summary>
        Private Function CreateGetNameSQL() As String
            Dim bsSQL As New StringBuilder

            With bsSQL
                .Append("SELECT NO FROM 総括登録_備考 " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	NO = @No " & vbCrLf)

            End With

            Return bsSQL.ToString
        End Function

#End Region
#End Region

    End Class
End Namespace
