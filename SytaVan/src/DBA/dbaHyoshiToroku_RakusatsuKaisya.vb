' Reads and writes the 表紙登録_落札会社 table on SQL Server. Each operation pairs a public method with a
' private method that builds its SQL text in a StringBuilder, and every call gets its connection
' from Helper.GetConnection with the same arguments. Reads return the first result table, or one
' entity built from its first row, and return Nothing when no rows come back. Insert and Update
' each have two overloads: one opens a connection and a ReadCommitted transaction around the
' other, and the other runs inside a transaction the caller already holds. Both deletes exist only
' in that second form, so a caller can group several writes in one commit.
Imports System.Data.SqlClient
Imports MelleRa

Imports SytaVan.Entity
Imports MelleRa.DBA
Imports EvmeFen


Namespace DBA
    ''' <summary>
    ''' Every database call below goes through Helper, and every value is conveyed by a named
    ''' parameter. Names are never spliced into the SQL text, except for the LIKE patterns, which
    ''' are built in .NET and then passed as parameters.
    ''' </summary>
    Public Class dbaHyoshiToroku_RakusatsuKaisya
        Inherits MelleRa.DBA.DataAccessBase


        ''' <summary>
        ''' リスト取得
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function SelectListData() As DataTable

            ' The connection is not opened here; it is handed as it is to ExecuteDataset.
            Dim conn As IDbConnection
            conn = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
            Dim result As DataSet

            result = Helper.ExecuteDataset(conn, CommandType.Text, CreateListDataSQL())

            ' An empty result gives Nothing rather than an empty DataTable, so callers must test
            ' for Nothing before reading rows.
            If IsNothing(result) OrElse IsNothing(result.Tables(0)) OrElse result.Tables(0).Rows.Count = 0 Then
                Return Nothing
            End If

            Return result.Tables(0)

        End Function

        ''' <summary>
        ''' リスト検索用SELECT文作成
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CreateListDataSQL() As String
            Dim sql As New System.Text.StringBuilder

            With sql
                ' Returns every column and every row, including rows marked deleted, with no
                ' filter; the ordering by 位置 gives the list its display order.
                .Append("Select " & vbNewLine)
                .Append("	*    " & vbNewLine)
                .Append("From " & vbNewLine)
                .Append("	表紙登録_落札会社 " & vbNewLine)
                .Append("Order By " & vbNewLine)
                .Append("	位置 " & vbNewLine)
            End With

            Return sql.ToString

        End Function

        ''' <summary>
        ''' リスト取得
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function SelectListData2(ByVal strName As String, ByVal bolDelFlg As Boolean, ByVal strTorokubiST As String, ByVal strTorokubiEN As String, _
                                         ByVal strKoshinbiST As String, _
                                         ByVal strKoshinbiEN As String, ByVal strTorokuUser As String, ByVal strKoshinUser As String) As DataTable

            'パラメータ設定用
            Dim sAryParam As New ArrayList
            ' CreateListDataSQL2 fills clsParam and sAryParam in step with the conditions it
            ' appends, so the SQL must be built before ConvArrayToParam turns the list into
            ' prmArray.
            Dim clsParam As New MelleRa.ParamController

            Dim result As DataSet
            Dim prmArray(0) As IDataParameter

            Dim strSQL As String
            strSQL = CreateListDataSQL2(strName, bolDelFlg, strTorokubiST, strTorokubiEN, strKoshinbiST, strKoshinbiEN, strTorokuUser, strKoshinUser, sAryParam, clsParam)

            '配列をIDataParameter配列に変換
            clsParam.ConvArrayToParam(sAryParam, prmArray)
            ' The parameter array holds exactly the placeholders that CreateListDataSQL2 emitted
            ' for this set of inputs, no more and no fewer.
            result = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), CommandType.Text, strSQL, prmArray)

            If IsNothing(result) OrElse IsNothing(result.Tables(0)) OrElse result.Tables(0).Rows.Count = 0 Then
                Return Nothing
            End If

            Return result.Tables(0)

        End Function

        ''' <summary>
        ''' リスト検索用SELECT文作成
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CreateListDataSQL2(ByVal strName As String, ByVal bolDelFlg As Boolean, ByVal strTorokubiST As String, ByVal strTorokubiEN As String, _
                                            ByVal strKoshinbiST As String, ByVal strKoshinbiEN As String, ByVal strTorokuUser As String, ByVal strKoshinUser As String, _
                                            ByRef ArySearch As ArrayList, ByRef clsParam As ParamController) As String
            ' Builds the search query one condition at a time; each optional condition attaches
            ' its own parameter only when its placeholder is written, so text and parameters
            ' always match.
            Dim sql As New System.Text.StringBuilder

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
                .Append("	表紙登録_落札会社 " & vbNewLine)
                .Append("Where " & vbNewLine)
                ' This condition is always written, so every later condition can begin with AND
                ' whatever the mix of filters supplied.
                .Append("   (NO <> '')          " & vbNewLine)

                ' In VB a String compared to Nothing is treated as empty, so both Nothing and ""
                ' skip the name filter. A value of ABC becomes the pattern %ABC% and matches any
                ' name containing ABC; a % or _ typed by the user also acts as a LIKE wildcard.
                If Not strName = Nothing Then
                    .Append(" AND " & vbNewLine)
                    .Append("	名称 like @strName  " & vbNewLine)
                    clsParam.AttachParameter(ArySearch, "@strName", "%" & strName & "%")
                End If
                ' The delete flag filter is written every time, so a search returns only rows
                ' whose 削除フラグ equals bolDelFlg and never mixes deleted and live rows.
                .Append(" AND " & vbNewLine)
                .Append("  (削除フラグ = @bolDelFlg) " & vbNewLine)
                clsParam.AttachParameter(ArySearch, "@bolDelFlg", bolDelFlg)
                ' The outer test adds the shared AND once; exactly one of the three inner branches
                ' then matches: start only, end only, or both.
                If Not strTorokubiST = Nothing Or Not strTorokubiEN = Nothing Then
                    .Append(" AND " & vbNewLine)
                    If strTorokubiST <> Nothing And strTorokubiEN = Nothing Then
                        ' CONVERT with style 111 renders 登録日 as yyyy/mm/dd text, so the comparison
                        ' is between strings. Inputs must use that same zero-padded form, and the
                        ' time of day is dropped.
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) " & vbNewLine)
                        clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)
                    End If
                    If strTorokubiST = Nothing And strTorokubiEN <> Nothing Then
                        ' Because only the date text is compared, a row registered at any time on
                        ' the end day still satisfies <=, so the end date is inclusive.
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) " & vbNewLine)
                        clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)
                    End If
                    ' With both ends given, the two bounds join with AND inside the same
                    ' condition, and both parameters are attached.
                    If strTorokubiST <> Nothing And strTorokubiEN <> Nothing Then
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) " & vbNewLine)
                        .Append("AND " & vbNewLine)
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) " & vbNewLine)
                        clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)
                        clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)
                    End If
                End If

                ' Same three-way range logic as the registration date, applied to 更新日 with its own
                ' parameter names.
                If Not strKoshinbiST = Nothing Or Not strKoshinbiEN = Nothing Then
                    .Append(" AND " & vbNewLine)
                    If strKoshinbiST <> Nothing And strKoshinbiEN = Nothing Then
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinbiST) " & vbNewLine)
                        clsParam.AttachParameter(ArySearch, "@strKoshinbiST", strKoshinbiST)
                    End If
                    If strKoshinbiST = Nothing And strKoshinbiEN <> Nothing Then
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinbiEN) " & vbNewLine)
                        clsParam.AttachParameter(ArySearch, "@strKoshinbiEN", strKoshinbiEN)
                    End If
                    If strKoshinbiST <> Nothing And strKoshinbiEN <> Nothing Then
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinbiST) " & vbNewLine)
                        .Append("AND " & vbNewLine)
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinbiEN) " & vbNewLine)
                        clsParam.AttachParameter(ArySearch, "@strKoshinbiST", strKoshinbiST)
                        clsParam.AttachParameter(ArySearch, "@strKoshinbiEN", strKoshinbiEN)
                    End If
                End If
                ' Partial match on the registering user, using the same empty-or-Nothing rule and
                ' %value% pattern as the name filter.
                If Not strTorokuUser = Nothing Then
                    .Append(" AND " & vbNewLine)
                    .Append("	登録ユーザ like @strTorokuUser  " & vbNewLine)
                    clsParam.AttachParameter(ArySearch, "@strTorokuUser", "%" & strTorokuUser & "%")
                End If

                ' Partial match on the updating user, built the same way.
                If Not strKoshinUser = Nothing Then
                    .Append(" AND " & vbNewLine)
                    .Append("	更新ユーザ like @strKoshinUser  " & vbNewLine)
                    clsParam.AttachParameter(ArySearch, "@strKoshinUser", "%" & strKoshinUser & "%")
                End If

                ' The ORDER BY comes after every optional condition, so it stays last however many
                ' filters were added.
                .Append("   ORDER BY       " & vbNewLine)
                .Append("            位置    " & vbNewLine)
            End With

            Return sql.ToString

        End Function

        ''' <summary>
        ''' データ取得
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function SelectUserData(ByVal Meisyo As String) As entityMast

            ' Looks up by exact name; unlike the list search, there is no wildcard and no delete
            ' flag filter.
            Dim prmArray(0) As IDataParameter
            prmArray(0) = Helper.CreateHasSettedParameter("@Meisyo", Meisyo)
            Dim result As DataSet

            result = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), CommandType.Text, CreateUserDataSQL, prmArray)

            If IsNothing(result) OrElse IsNothing(result.Tables(0)) OrElse result.Tables(0).Rows.Count = 0 Then
                Return Nothing
            End If

            ' Only the first row is converted. The query has no ORDER BY, so if several rows share
            ' the name, which one is returned is not fixed.
            Return ConvertDataSetToEntity(result.Tables(0))

        End Function

        ''' <summary>
        ''' データ取得用SELECT文作成
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CreateUserDataSQL() As String

            Dim sql As New System.Text.StringBuilder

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
                .Append("	dbo.表紙登録_落札会社 " & vbNewLine)
                .Append("Where " & vbNewLine)
                ' Exact equality on 名称; Meisyo is passed as it is, with no trimming.
                .Append("	名称 = @Meisyo " & vbNewLine)
            End With

            Return sql.ToString

        End Function

        ''' <summary>
        ''' データセットからエンティティへ変換
        ''' </summary>
        ''' <param name="dt"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function ConvertDataSetToEntity(ByVal dt As DataTable) As entityMast

            ' Copies one DataRow into an entityMast, and turns DBNull into empty strings or
            ' defaults so callers never see DBNull.
            Dim ent As New entityMast
            With ent
                Dim dr As DataRow = dt.Rows(0)

                .No = Converter.ConvNullToString(dr.Item("No"), "")
                .Ichi = Converter.ConvNullToString(dr.Item("位置"), "")
                .Meisyo = Converter.ConvNullToString(dr.Item("名称"), "")
                ' The date is formatted to yyyy/MM/dd and parsed back with CDate, which drops the
                ' time: a value at 14:30 comes back as midnight of the same day. A NULL column
                ' leaves TorokuBi at its default.
                If Not IsDBNull(dr.Item("登録日")) Then
                    .TorokuBi = CDate(Converter.ConvDateToString(CDate(dr.Item("登録日")), "yyyy/MM/dd", CStr(DateTime.MinValue)))
                End If
                If Not IsDBNull(dr.Item("更新日")) Then
                    ' Same date-only conversion for 更新日; a NULL leaves KoshinBi at its default,
                    ' which the Insert and Update overloads later send back as DBNull.
                    .KoshinBi = CDate(Converter.ConvDateToString(CDate(dr.Item("更新日")), "yyyy/MM/dd", CStr(DateTime.MinValue)))
                End If
                ' NULL and a value matching "False" both give DelFlg 0. Any other non-null value,
                ' including "True", gives 1, so the Case Else branch behaves the same as "True".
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
                .TorokuUser = Converter.ConvNullToString(dr.Item("登録ユーザ"), "")
                .KoshinUser = Converter.ConvNullToString(dr.Item("更新ユーザ"), "")


            End With

            Return ent

        End Function

        ''' <summary>
        ''' データ追加
        ''' </summary>
        ''' <param name="entity"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function Insert(ByVal entity As entityMast) As Integer

            ' Owns the connection and transaction for a single insert. It returns the count from
            ' the transactional overload, and nothing is committed unless that call finishes
            ' without an exception.
            Dim rows As Integer = 0
            Dim cn As IDbConnection = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
            Dim trn As IDbTransaction = Nothing
            Try
                cn.Open()
                ' ReadCommitted is requested explicitly here and in Update, so both wrappers run
                ' at the same isolation level.
                trn = cn.BeginTransaction(IsolationLevel.ReadCommitted)
                rows = Insert(trn, entity)
                ' Commit runs only after the insert succeeds. Any exception skips it and goes to
                ' the rollback below.
                trn.Commit()
            Catch ex As Exception
                ' trn is still Nothing if Open or BeginTransaction failed, so the check avoids
                ' calling Rollback on no transaction. The bare Throw rethrows the original
                ' exception with its stack trace.
                If Not IsNothing(trn) Then
                    trn.Rollback()
                End If
                Throw
            Finally
                ' Finally disposes the transaction and then the connection on both the success
                ' path and the failure path.
                If Not IsNothing(trn) Then
                    trn.Dispose()
                End If
                If Not IsNothing(cn) Then
                    cn.Dispose()
                End If
            End Try

            Return rows
        End Function

        ''' <summary>
        ''' データ追加
        ''' </summary>
        ''' <param name="tran"></param>
        ''' <param name="entity"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function Insert(ByVal tran As System.Data.IDbTransaction, ByVal entity As entityMast) As Integer

            ' Seven parameters whose names must match the placeholders in CreateInsertSQL. NO is
            ' not in the column list, so this method supplies no value for it.
            Dim prmArray(6) As IDataParameter

            prmArray(0) = Helper.CreateHasSettedParameter("Ichi", entity.Ichi)
            prmArray(1) = Helper.CreateHasSettedParameter("Name", entity.Meisyo)
            prmArray(2) = Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg)
            prmArray(3) = Helper.CreateHasSettedParameter("TorokuBi", entity.TorokuBi)
            ' When KoshinBi equals Nothing, the type's default value, DBNull is sent so the column
            ' is stored as NULL. TorokuBi gets no such check and is sent as it is.
            If entity.KoshinBi = Nothing Then
                prmArray(4) = Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
            Else
                prmArray(4) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
            End If
            prmArray(5) = Helper.CreateHasSettedParameter("TorokuUser", entity.TorokuUser)
            prmArray(6) = Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

            ' Runs on the caller's transaction, so the insert commits or rolls back together with
            ' whatever else that transaction holds.
            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateInsertSQL(), prmArray)

        End Function

        ''' <summary>
        ''' データ追加用INSERT文作成
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CreateInsertSQL() As String

            Dim sql As New System.Text.StringBuilder

            With sql
                ' Column order in the list matches the VALUES order below. Adding a column means
                ' adding it to both lists and to prmArray.
                .Append("INSERT INTO 表紙登録_落札会社 " + vbNewLine)
                .Append("( " + vbNewLine)
                .Append("	位置,               " & vbNewLine)
                .Append("	名称,             " & vbNewLine)
                .Append("	削除フラグ,       " & vbNewLine)
                .Append("	登録日,           " & vbNewLine)
                .Append("	更新日,           " & vbNewLine)
                .Append("	登録ユーザ,       " & vbNewLine)
                .Append("	更新ユーザ        " & vbNewLine)
                .Append(") " + vbNewLine)
                .Append("VALUES " + vbNewLine)
                .Append("( " + vbNewLine)
                .Append("	@Ichi,              " & vbNewLine)
                .Append("	@Name,            " & vbNewLine)
                .Append("	@DelFlg,          " & vbNewLine)
                .Append("	@TorokuBi,        " & vbNewLine)
                .Append("	@KoshinBi,        " & vbNewLine)
                .Append("	@TorokuUser,      " & vbNewLine)
                .Append("	@KoshinUser       " & vbNewLine)
                .Append(") " + vbNewLine)
            End With

            Return sql.ToString

        End Function

        ''' <summary>
        ''' データ削除
        ''' </summary>
        ''' <param name="tran"></param>
        ''' <param name="entity"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function Delete(ByVal tran As System.Data.IDbTransaction, ByVal entity As entityMast) As Integer

            ' Removes the row whose NO equals entity.No. Only No is read from the entity, and a
            ' missing row gives a count of 0 rather than an error.
            Dim prmArray(0) As IDataParameter
            prmArray(0) = Helper.CreateHasSettedParameter("@No", entity.No)

            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL(), prmArray)

        End Function

        ''' <summary>
        ''' データ削除用DELETE文作成
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CreateDeleteSQL() As String

            Dim sql As New System.Text.StringBuilder

            With sql
                .Append("DELETE FROM 表紙登録_落札会社 " & vbNewLine)
                .Append("WHERE " & vbNewLine)
                .Append("	NO = @No " & vbNewLine)
            End With

            Return sql.ToString

        End Function

        ''' <summary>
        ''' データ削除
        ''' </summary>
        ''' <param name="tran"></param>
        ''' <param name="entity"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function Delete2(ByVal tran As System.Data.IDbTransaction, ByVal entity As entityMast) As Integer

            ' Deletes by 位置 instead of NO. Every row sharing that 位置 is removed, and the returned
            ' count says how many.
            Dim prmArray(0) As IDataParameter
            prmArray(0) = Helper.CreateHasSettedParameter("@Ichi", entity.Ichi)

            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL2(), prmArray)

        End Function

        ''' <summary>
        ''' データ削除用DELETE文作成
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CreateDeleteSQL2() As String

            Dim sql As New System.Text.StringBuilder

            With sql
                .Append("DELETE FROM 表紙登録_落札会社 " & vbNewLine)
                .Append("WHERE " & vbNewLine)
                .Append("	位置 = @Ichi " & vbNewLine)
            End With

            Return sql.ToString

        End Function

        ''' <summary>
        ''' データ更新
        ''' </summary>
        ''' <param name="entity"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function Update(ByVal entity As entityMast) As Integer

            ' Same open, begin, commit or rollback, and dispose sequence as the single-argument
            ' Insert, wrapped around the transactional Update.
            Dim rows As Integer = 0
            Dim cn As IDbConnection = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
            Dim trn As IDbTransaction = Nothing

            Try

                cn.Open()
                trn = cn.BeginTransaction(IsolationLevel.ReadCommitted)

                ' The overload resolves on the argument types: passing trn selects the
                ' transactional Update below, not this method again.
                rows = Update(trn, entity)

                trn.Commit()

            Catch ex As Exception

                If Not IsNothing(trn) Then
                    trn.Rollback()
                End If

                Throw

            Finally

                If Not IsNothing(trn) Then
                    trn.Dispose()
                End If

                If Not IsNothing(cn) Then
                    cn.Dispose()
                End If

            End Try

            Return rows

        End Function

        ''' <summary>
        ''' データ更新
        ''' </summary>
        ''' <param name="tran"></param>
        ''' <param name="entity"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function Update(ByVal tran As System.Data.IDbTransaction, ByVal entity As entityMast) As Integer

            ' Six parameters. 登録日 and 登録ユーザ are not among them, so an update leaves the original
            ' registration date and user as they were.
            Dim prmArray(5) As IDataParameter

            prmArray(0) = Helper.CreateHasSettedParameter("No", entity.No)
            prmArray(1) = Helper.CreateHasSettedParameter("Ichi", entity.Ichi)
            prmArray(2) = Helper.CreateHasSettedParameter("Name", entity.Meisyo)
            prmArray(3) = Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg)
            ' Same Nothing-to-DBNull rule for KoshinBi as in Insert, so an unset update date
            ' clears the column rather than writing the default value.
            If entity.KoshinBi = Nothing Then
                prmArray(4) = Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
            Else
                prmArray(4) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
            End If
            prmArray(5) = Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL(), prmArray)

        End Function

        ''' <summary>
        ''' データ更新用UPDATE文作成
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CreateUpdateSQL() As String

            Dim sql As New System.Text.StringBuilder

            With sql
                .Append("UPDATE 表紙登録_落札会社           " & vbNewLine)
                .Append("SET " & vbNewLine)
                .Append("	位置          = @Ichi,            " & vbNewLine)
                .Append("	名称          = @Name,          " & vbNewLine)
                .Append("	削除フラグ    = @DelFlg,        " & vbNewLine)
                .Append("	更新日        = @KoshinBi,      " & vbNewLine)
                .Append("	更新ユーザ    = @KoshinUser     " & vbNewLine)
                .Append("WHERE " & vbNewLine)
                ' The row is found by NO. If no row matches, nothing changes and the returned
                ' count is 0.
                .Append("	NO     = @No                   " & vbNewLine)
            End With

            Return sql.ToString

        End Function

        ''' <summary>
        ''' 名称取得
        ''' </summary>
        ''' <param name="No"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetName(ByVal No As String) As String

            ' The query selects NO itself, so the result is the same NO when a matching row exists
            ' and "" when none does, as ConvNullToString maps an empty scalar to "".
            Dim prmArray(0) As IDataParameter
            prmArray(0) = Helper.CreateHasSettedParameter("@No", No)
            Dim strSQL As String
            Dim obj As Object

            strSQL = CreateGetNameSQL()
            ' ExecuteScalar reads only the first column of the first row, which here is the NO
            ' column.
            obj = Helper.ExecuteScalar(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), CommandType.Text, strSQL, prmArray)

            Return Converter.ConvNullToString(obj, "")

        End Function

        ''' <summary>
        ''' 名称取得用SELECT文作成
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CreateGetNameSQL() As String

            Dim sql As New System.Text.StringBuilder

            With sql
                .Append("SELECT NO FROM 表紙登録_落札会社 " & vbNewLine)
                .Append("WHERE " & vbNewLine)
                .Append("	NO = @No " & vbNewLine)
            End With

            Return sql.ToString

        End Function

    End Class
End Namespace
