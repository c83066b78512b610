' Reads and writes rows of the 表紙登録_工事名２ table through SQL text built in private Create…SQL
' helpers and run by the inherited ExecuteDataset, ExecuteNonQuery and ExecuteScalar calls. The
' list searches return a DataTable, or Nothing when no row matches. SelectUserData maps a row into
' an entityMast through ConvertDataSetToEntity, and Insert and Update turn an entityMast back into
' parameters. Insert and Update each come in two forms: one opens its own connection and
' ReadCommitted transaction and commits, and the other runs inside a transaction the caller owns,
' as both Delete methods do. SelectListData2 needs its SQL builder to fill a shared parameter
' list, which is converted only after the SQL text is complete.
Imports MelleRa
Imports MelleRa.DBA
Imports MelleRa.DBA.Helper
Imports MelleRa.DBA.DbCommon
Imports System.Text
Imports EvmeFen.Converter
Imports SytaVan.Entity
Imports EvmeFen

Namespace DBA
    ''' <summary>
    ''' Data access for the 表紙登録_工事名２ table. Every method that opens its own connection uses the
    ''' same GetConnection("1", "外堀", "", ConnectionType.SqlServer) call, so all reads and writes
    ''' go to one SQL Server database.
    ''' </summary>
    Public Class dbaHyoshiToroku_KojiMei2
        Inherits DataAccessBase


        ''' <summary>
        ''' 一覧取得
        ''' </summary>
        ''' <returns>検索結果(DataTable)</returns>
        Public Function SelectListData() As DataTable
            ' Runs the unfiltered list query with no parameters, so every row in the table comes
            ' back, including rows whose 削除フラグ is set.
            Dim ds As DataSet = ExecuteDataset(GetConnection("1", "外堀", "", ConnectionType.SqlServer), CommandType.Text, CreateListDataSQL())

            ' An empty result is reported as Nothing rather than as an empty table, so callers
            ' must test for Nothing before reading Rows.
            If IsNothing(ds) OrElse IsNothing(ds.Tables(0)) OrElse ds.Tables(0).Rows.Count = 0 Then
                Return Nothing
            End If

            Return ds.Tables(0)
        End Function


        ''' <summary>
        ''' Builds a plain SELECT * ordered by 位置, so the column set follows the table definition
        ''' rather than a fixed list.
        ''' </summary>
        Private Function CreateListDataSQL() As String
            Dim sql As New StringBuilder

            With sql
                .Append("Select " & vbNewLine)
                .Append("	*    " & vbNewLine)
                .Append("From " & vbNewLine)
                .Append("	表紙登録_工事名２ " & vbNewLine)
                .Append("Order By " & vbNewLine)
                .Append("	位置 " & vbNewLine)
            End With

            Return sql.ToString()
        End Function


        ''' <summary>
        ''' 一覧取得
        ''' </summary>
        ''' <returns>検索結果(DataTable)</returns>
        Public Function SelectListData2(ByVal strName As String _
                                       , ByVal bolDelFlg As Boolean _
                                       , ByVal strTorokubiST As String _
                                       , ByVal strTorokubiEN As String _
                                       , ByVal strKoshinbiST As String _
                                       , ByVal strKoshinbiEN As String _
                                       , ByVal strTorokuUser As String _
                                       , ByVal strKoshinUser As String) As DataTable


            '2014/02/26 セキュリティ対応
            Dim ArySearch As New ArrayList
            ' Parameters are gathered in ArySearch through clsParam while the SQL is built, so
            ' each placeholder the builder appends gets a matching entry.
            Dim clsParam As New ParamController
            Dim ds As DataSet
            Dim sqlParam(0) As IDataParameter
            ' The builder must run before ConvArrayToParam, because it is the step that fills
            ' ArySearch; converting first would send no values for the placeholders.
            Dim sql As String = CreateListDataSQL2(strName, bolDelFlg, strTorokubiST, strTorokubiEN, strKoshinbiST, strKoshinbiEN, strTorokuUser, strKoshinUser, ArySearch, clsParam)

            clsParam.ConvArrayToParam(ArySearch, sqlParam)

            '2014/02/26 セキュリティ対応
            ds = ExecuteDataset(GetConnection("1", "外堀", "", ConnectionType.SqlServer), CommandType.Text, sql, sqlParam)

            If IsNothing(ds) OrElse IsNothing(ds.Tables(0)) OrElse ds.Tables(0).Rows.Count = 0 Then
                Return Nothing
            End If

            Return ds.Tables(0)
        End Function

        ''' <summary>
        ''' Builds the filtered list query; every optional filter is added only when its argument is
        ''' given, and its placeholder and parameter value are appended together.
        ''' </summary>
        Private Function CreateListDataSQL2(ByVal strName As String _
                                           , ByVal bolDelFlg As Boolean _
                                           , ByVal strTorokubiST As String _
                                           , ByVal strTorokubiEN As String _
                                           , ByVal strKoshinbiST As String _
                                           , ByVal strKoshinbiEN As String _
                                           , ByVal strTorokuUser As String _
                                           , ByVal strKoshinUser As String _
                                           , ByRef ArySearch As ArrayList _
                                           , ByRef clsParam As ParamController _
                                           ) As String
            Dim sql As New StringBuilder

            With sql
                .Append("Select          " & vbNewLine)
                .Append("	NO,          " & vbNewLine)
                .Append("	位置,          " & vbNewLine)
                .Append("	名称,        " & vbNewLine)
                .Append("	削除フラグ,  " & vbNewLine)
                .Append("	登録日,      " & vbNewLine)
                .Append("	登録ユーザ,  " & vbNewLine)
                .Append("	更新日,      " & vbNewLine)
                .Append("	更新ユーザ   " & vbNewLine)
                .Append("From " & vbNewLine)
                .Append("	表紙登録_工事名２ " & vbNewLine)
                .Append("Where " & vbNewLine)

                ' This always-true-for-keyed-rows condition opens the WHERE clause, so every later
                ' filter can start with AND without tracking whether it is the first.
                .Append("   (NO <> '')          " & vbNewLine)

                ' In VB a String compared with Nothing is treated as an empty string, so both
                ' Nothing and "" skip this filter; the same holds for every optional argument
                ' below.
                If strName <> Nothing Then
                    .Append(" AND " & vbNewLine)
                    .Append("	名称 like @strName  " & vbNewLine)
                    ' The value is wrapped in % on both sides, so the LIKE matches names that
                    ' contain the text anywhere, not just names that start with it.
                    clsParam.AttachParameter(ArySearch, "@strName", "%" & strName & "%")                '2014/02/26 セキュリティ対応
                End If

                ' The delete-flag filter is unconditional, so a search returns either flagged rows
                ' or unflagged rows, never both at once.
                .Append(" AND " & vbNewLine)
                .Append("  (削除フラグ = @bolDelFlg) " & vbNewLine)
                clsParam.AttachParameter(ArySearch, "@bolDelFlg", bolDelFlg)                            '2014/02/26 セキュリティ対応

                ' Exactly one of the three inner branches runs when at least one bound is given:
                ' start only gives >=, end only gives <=, and both give an inclusive range.
                If strTorokubiST <> Nothing Or strTorokubiEN <> Nothing Then
                    .Append(" AND " & vbNewLine)
                    If strTorokubiST <> Nothing And strTorokubiEN = Nothing Then
                        ' Style 111 in CONVERT yields yyyy/mm/dd text, and the comparison is
                        ' between strings, so the bounds must use the same zero-padded yyyy/MM/dd
                        ' form for text order to match date order.
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) " & vbNewLine)
                        clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)            '2014/02/26 セキュリティ対応
                    End If
                    If strTorokubiST = Nothing And strTorokubiEN <> Nothing Then
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) " & vbNewLine)
                        clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)            '2014/02/26 セキュリティ対応
                    End If
                    If strTorokubiST <> Nothing And strTorokubiEN <> Nothing Then
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) " & vbNewLine)
                        .Append("AND " & vbNewLine)
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) " & vbNewLine)
                        clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)            '2014/02/26 セキュリティ対応
                        clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)            '2014/02/26 セキュリティ対応
                    End If
                End If

                ' Same three-way bound logic as the 登録日 block, applied to 更新日 with its own
                ' parameters.
                If strKoshinbiST <> Nothing Or strKoshinbiEN <> Nothing Then
                    .Append(" AND " & vbNewLine)
                    If strKoshinbiST <> Nothing And strKoshinbiEN = Nothing Then
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinbiST) " & vbNewLine)
                        clsParam.AttachParameter(ArySearch, "@strKoshinbiST", strKoshinbiST)            '2014/02/26 セキュリティ対応
                    End If
                    If strKoshinbiST = Nothing And strKoshinbiEN <> Nothing Then
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinbiEN) " & vbNewLine)
                        clsParam.AttachParameter(ArySearch, "@strKoshinbiEN", strKoshinbiEN)            '2014/02/26 セキュリティ対応
                    End If
                    If strKoshinbiST <> Nothing And strKoshinbiEN <> Nothing Then
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinbiST) " & vbNewLine)
                        .Append("AND " & vbNewLine)
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinbiEN) " & vbNewLine)
                        clsParam.AttachParameter(ArySearch, "@strKoshinbiST", strKoshinbiST)            '2014/02/26 セキュリティ対応
                        clsParam.AttachParameter(ArySearch, "@strKoshinbiEN", strKoshinbiEN)            '2014/02/26 セキュリティ対応
                    End If
                End If


                ' User filters are partial matches like the name filter, so a short fragment can
                ' match several users.
                If strTorokuUser <> Nothing Then
                    .Append(" AND " & vbNewLine)
                    .Append("	登録ユーザ like @strTorokuUser  " & vbNewLine)
                    clsParam.AttachParameter(ArySearch, "@strTorokuUser", "%" & strTorokuUser & "%")    '2014/02/26 セキュリティ対応
                End If

                If strKoshinUser <> Nothing Then
                    .Append(" AND " & vbNewLine)
                    .Append("	更新ユーザ like @strKoshinUser  " & vbNewLine)
                    clsParam.AttachParameter(ArySearch, "@strKoshinUser", "%" & strKoshinUser & "%")    '2014/02/26 セキュリティ対応
                End If

                ' ORDER BY comes last, after every optional AND clause, so the filters above never
                ' land after it.
                .Append("   ORDER BY       " & vbNewLine)
                .Append("            位置    " & vbNewLine)

            End With

            Return sql.ToString()
        End Function

        ''' <summary>
        ''' ユーザーデータ取得
        ''' </summary>
        ''' <returns>検索結果(DataTable)</returns>
        Public Function SelectUserData(ByVal Meisyo As String) As entityMast

            ' Looks up rows whose 名称 equals the argument exactly, with no wildcards, and maps the
            ' result to an entityMast.
            Dim ds As DataSet
            Dim sqlParam(0) As IDataParameter

            sqlParam(0) = CreateHasSettedParameter("@Meisyo", Meisyo)

            ds = ExecuteDataset(GetConnection("1", "外堀", "", ConnectionType.SqlServer), CommandType.Text, CreateUserDataSQL(), sqlParam)

            If IsNothing(ds) OrElse IsNothing(ds.Tables(0)) OrElse ds.Tables(0).Rows.Count = 0 Then
                Return Nothing
            End If

            ' Only the first row is mapped; if several rows share the same 名称, the query has no
            ' ORDER BY, so which one is returned is not fixed.
            Return ConvertDataSetToEntity(ds.Tables(0))
        End Function

        '工事区分内容取得用
        Private Function CreateUserDataSQL() As String

            ' Selects an explicit column list that matches the names ConvertDataSetToEntity reads,
            ' so renaming a column here means changing the mapping too.
            Dim sql As New StringBuilder

            With sql
                .Append("Select           " & vbNewLine)
                .Append("	NO,           " & vbNewLine)
                .Append("	位置,           " & vbNewLine)
                .Append("	名称,         " & vbNewLine)
                .Append("	削除フラグ,   " & vbNewLine)
                .Append("	登録日,       " & vbNewLine)
                .Append("	登録ユーザ,   " & vbNewLine)
                .Append("	更新日,       " & vbNewLine)
                .Append("	更新ユーザ    " & vbNewLine)
                .Append("From " & vbNewLine)
                .Append("	dbo.表紙登録_工事名２ " & vbNewLine)
                .Append("Where " & vbNewLine)
                .Append("	名称 = @Meisyo " & vbNewLine)

            End With

            Return sql.ToString()
        End Function

        '工事区分取得用
        Private Function ConvertDataSetToEntity(ByVal dt As DataTable) As entityMast

            ' Reads only dt.Rows(0), so the caller must pass a table with at least one row;
            ' SelectUserData ensures this by returning Nothing first on an empty result.
            Dim entity As New entityMast
            Dim row As DataRow

            With entity
                row = dt.Rows(0)
                ' Text columns go through ConvNullToString with "" as the fallback, so a null
                ' column becomes an empty string on the entity.
                .No = ConvNullToString(row("No"), "")
                .Ichi = ConvNullToString(row("位置"), "")
                .Meisyo = ConvNullToString(row("名称"), "")

                ' Dates are formatted as yyyy/MM/dd only when present; a null date leaves TorokuBi
                ' or KoshinBi at whatever value the new entityMast already holds.
                If Not IsDBNull(row("登録日")) Then
                    .TorokuBi = ConvDateToString(CType(row("登録日"), Date), "yyyy/MM/dd", Date.MinValue)
                End If

                If Not IsDBNull(row("更新日")) Then
                    .KoshinBi = ConvDateToString(CType(row("更新日"), Date), "yyyy/MM/dd", Date.MinValue)
                End If

                ' The flag becomes 0 for null or a value matching "False", and 1 for "True" or any
                ' other value, so unexpected contents count as set.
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

                .TorokuUser = ConvNullToString(row("登録ユーザ"), "")
                .KoshinUser = ConvNullToString(row("更新ユーザ"), "")

            End With

            Return entity
        End Function

        '2014/02/26 セキュリティ対応
        Public Overloads Function Insert(ByVal entity As entityMast) As Integer
            ' Opens its own connection and transaction, delegates to the transactional overload,
            ' and commits; the returned value is the affected-row count from that overload.
            Dim Ret As Integer = 0
            Dim cn As IDbConnection = GetConnection("1", "外堀", "", ConnectionType.SqlServer)
            Dim tran As IDbTransaction = Nothing
            Try
                cn.Open()
                ' If Open throws, tran is still Nothing, so the Catch skips Rollback and only
                ' rethrows.
                tran = cn.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)
                Ret = Insert(tran, entity)
                tran.Commit()
            Catch ex As Exception
                If Not IsNothing(tran) Then
                    tran.Rollback()
                End If
                ' A bare Throw rethrows the original exception with its stack trace after the
                ' rollback.
                Throw
            Finally
                ' The transaction is disposed before the connection that created it, on success
                ' and failure alike.
                If Not IsNothing(tran) Then
                    tran.Dispose()
                End If
                If Not IsNothing(cn) Then
                    cn.Dispose()
                End If
            End Try
            Return Ret
        End Function

        '2014/02/26 セキュリティ対応
        Public Overloads Function Insert(ByVal tran As IDbTransaction, ByVal entity As entityMast) As Integer
            ' NO is not among the seven parameters or the INSERT column list, so this statement
            ' supplies no value for it.
            Dim sqlParam(6) As IDataParameter

            sqlParam(0) = CreateHasSettedParameter("Ichi", entity.Ichi)
            sqlParam(1) = CreateHasSettedParameter("Name", entity.Meisyo)
            sqlParam(2) = CreateHasSettedParameter("DelFlg", entity.DelFlg)
            sqlParam(3) = CreateHasSettedParameter("TorokuBi", entity.TorokuBi)
            ' A KoshinBi equal to Nothing (for a String, also the empty string) is sent as DBNull;
            ' TorokuBi has no such check and is sent as is.
            If entity.KoshinBi = Nothing Then
                sqlParam(4) = CreateHasSettedParameter("KoshinBi", DBNull.Value)
            Else
                sqlParam(4) = CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
            End If
            sqlParam(5) = CreateHasSettedParameter("TorokuUser", entity.TorokuUser)
            sqlParam(6) = CreateHasSettedParameter("KoshinUser", entity.KoshinUser)
            ' Runs inside the caller's transaction without committing, so the caller decides
            ' whether the insert is kept.
            Return ExecuteNonQuery(tran, CommandType.Text, CreateInsertSQL, sqlParam)

        End Function
        ''' <summary>
        ''' The column order here and the VALUES placeholders must stay aligned pairwise, because
        ''' the INSERT binds by position while the parameters bind by name.
        ''' </summary>
        Private Function CreateInsertSQL() As String
            Dim sql As New StringBuilder
            With sql
                .Append("INSERT INTO 表紙登録_工事名２ " & vbNewLine)
                .Append("( " & vbNewLine)
                .Append("	位置,               " & vbNewLine)
                .Append("	名称,             " & vbNewLine)
                .Append("	削除フラグ,       " & vbNewLine)
                .Append("	登録日,           " & vbNewLine)
                .Append("	更新日,           " & vbNewLine)
                .Append("	登録ユーザ,       " & vbNewLine)
                .Append("	更新ユーザ        " & vbNewLine)
                .Append(") " & vbNewLine)
                .Append("VALUES " & vbNewLine)
                .Append("( " & vbNewLine)
                .Append("	@Ichi,              " & vbNewLine)
                .Append("	@Name,            " & vbNewLine)
                .Append("	@DelFlg,          " & vbNewLine)
                .Append("	@TorokuBi,        " & vbNewLine)
                .Append("	@KoshinBi,        " & vbNewLine)
                .Append("	@TorokuUser,      " & vbNewLine)
                .Append("	@KoshinUser       " & vbNewLine)
                .Append(") " & vbNewLine)
            End With
            Return sql.ToString()
        End Function

        '2014/02/26 セキュリティ対応
        Public Function Delete(ByVal tran As IDbTransaction, ByVal entity As entityMast) As Integer
            ' Deletes by NO within the caller's transaction; the returned count is 0 when no row
            ' has that NO.
            Dim sqlParam(0) As IDataParameter
            sqlParam(0) = CreateHasSettedParameter("@No", entity.No)
            Return ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL, sqlParam)
        End Function
        Private Function CreateDeleteSQL() As String
            Dim sql As New StringBuilder
            With sql
                .Append("DELETE FROM 表紙登録_工事名２ " & vbNewLine)
                .Append("WHERE " & vbNewLine)
                .Append("	NO = @No " & vbNewLine)
            End With
            Return sql.ToString()
        End Function



        '2014/02/26 セキュリティ対応
        Public Function Delete2(ByVal tran As IDbTransaction, ByVal entity As entityMast) As Integer
            ' Deletes by 位置 rather than NO, so every row sharing that position is removed and the
            ' returned count can be greater than 1.
            Dim sqlParam(0) As IDataParameter
            sqlParam(0) = CreateHasSettedParameter("@Ichi", entity.Ichi)
            Return ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL2, sqlParam)
        End Function
        Private Function CreateDeleteSQL2() As String
            Dim sql As New StringBuilder
            With sql
                .Append("DELETE FROM 表紙登録_工事名２ " & vbNewLine)
                .Append("WHERE " & vbNewLine)
                .Append("	位置 = @Ichi " & vbNewLine)
            End With
            Return sql.ToString()
        End Function

        '2014/02/26 セキュリティ対応
        Public Overloads Function Update(ByVal entity As entityMast) As Integer
            ' Same connection, transaction, rollback and dispose pattern as the self-contained
            ' Insert, delegating to the transactional Update.
            Dim Ret As Integer = 0
            Dim cn As IDbConnection = GetConnection("1", "外堀", "", ConnectionType.SqlServer)
            Dim tran As IDbTransaction = Nothing
            Try
                cn.Open()
                tran = cn.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)
                Ret = Update(tran, entity)
                tran.Commit()
            Catch ex As Exception
                If Not IsNothing(tran) Then
                    tran.Rollback()
                End If
                Throw
            Finally
                If Not IsNothing(tran) Then
                    tran.Dispose()
                End If
                If Not IsNothing(cn) Then
                    cn.Dispose()
                End If
            End Try
            Return Ret
        End Function

        '2014/02/26 セキュリティ対応
        Public Overloads Function Update(ByVal tran As IDbTransaction, ByVal entity As entityMast) As Integer

            ' 登録日 and 登録ユーザ get no parameters and are not in the SET list, so an update keeps the
            ' original registration values.
            Dim sqlParam(5) As IDataParameter

            sqlParam(0) = CreateHasSettedParameter("No", entity.No)
            sqlParam(1) = CreateHasSettedParameter("Ichi", entity.Ichi)
            sqlParam(2) = CreateHasSettedParameter("Name", entity.Meisyo)
            sqlParam(3) = CreateHasSettedParameter("DelFlg", entity.DelFlg)

            ' As in Insert, a KoshinBi equal to Nothing is written as DBNull, which clears 更新日 on
            ' the row.
            If entity.KoshinBi = Nothing Then
                sqlParam(4) = CreateHasSettedParameter("KoshinBi", DBNull.Value)
            Else
                sqlParam(4) = CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
            End If

            sqlParam(5) = CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

            Return ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL(), sqlParam)
        End Function

        ' UpdateSQL
        Private Function CreateUpdateSQL() As String
            ' The WHERE on NO limits the update to one key; if no row matches, ExecuteNonQuery
            ' reports 0 and nothing changes.
            Dim sql As New StringBuilder

            With sql
                .Append("UPDATE 表紙登録_工事名２           " & vbNewLine)
                .Append("SET " & vbNewLine)
                .Append("	位置          = @Ichi,            " & vbNewLine)
                .Append("	名称          = @Name,          " & vbNewLine)
                .Append("	削除フラグ    = @DelFlg,        " & vbNewLine)
                .Append("	更新日        = @KoshinBi,      " & vbNewLine)
                .Append("	更新ユーザ    = @KoshinUser     " & vbNewLine)
                .Append("WHERE " & vbNewLine)
                .Append("	NO     = @No                   " & vbNewLine)
            End With

            Return sql.ToString()

        End Function


        ''' <summary>
        ''' 検査項目名称取得
        ''' </summary>
        ''' <returns>工事区分内容</returns>
        Function GetName(ByVal No As String) As String
            ' Runs a scalar query that selects NO by NO, so the result is the key itself when a
            ' row exists.
            Dim sqlParam(0) As IDataParameter
            Dim strRet As String

            sqlParam(0) = CreateHasSettedParameter("@No", No)

            ' When no row matches, the scalar result passes through ConvNullToString with "" as
            ' the fallback, so an empty string means the NO was not found.
            strRet = ConvNullToString(ExecuteScalar(GetConnection("1", "外堀", "", ConnectionType.SqlServer), CommandType.Text, CreateGetNameSQL(), sqlParam), "")

            Return strRet
        End Function

        ''' <summary>
        ''' Selects the key column only, so the query serves as an existence check rather than a
        ''' lookup of 名称.
        ''' </summary>
        Private Function CreateGetNameSQL() As String
            Dim sql As New StringBuilder

            With sql
                .Append("SELECT NO FROM 表紙登録_工事名２ " & vbNewLine)
                .Append("WHERE " & vbNewLine)
                .Append("	NO = @No " & vbNewLine)

            End With
            Return sql.ToString()
        End Function


    End Class
End Namespace
