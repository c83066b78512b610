' Reads and writes rows of the 総括登録_メーカ table on a SQL Server connection that every method obtains
' from Helper.GetConnection with the same fixed arguments. Each query's SQL is built by a private
' Create…SQL function and run through Helper.ExecuteDataset, ExecuteNonQuery or ExecuteScalar,
' with values passed as parameters rather than spliced into the text. The read methods return
' Nothing when no row comes back, so callers must test for Nothing instead of an empty table.
' Insert and Update each have an overload that opens its own connection and transaction and then
' calls the overload that takes a transaction. Delete and Delete2 exist only in the form that
' takes a transaction, so the caller owns commit and rollback for them.
Option Explicit On
Imports System.Data
Imports System.Data.SqlClient
Imports MelleRa.DBA
Imports SytaVan.Entity
Imports EvmeFen
Imports MelleRa

Namespace DBA

    ''' <summary>
    ''' 総括登録_メーカマスタ管理用Data Access Class
    ''' </summary>
    ''' <remarks></remarks>
    Public Class dbaSokatsuToroku_Maker
        Inherits MelleRa.DBA.DataAccessBase

#Region "総括登録_メーカマスタ一覧表示をする"
        ''' <summary>
        ''' 総括登録_メーカマスタ一覧表示
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function SelectListData() As DataTable

            ' Each of the three checks returns Nothing, so a query that finds no rows gives the
            ' same result as a missing dataset. Only a table with at least one row is returned.
            Dim ds As DataSet = Nothing
            ' The query takes no parameters, so the one-argument ExecuteDataset call is enough
            ' here. The same connection arguments are repeated in every method, so pointing this
            ' class at another database means changing every call.
            ds = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), CommandType.Text, CreateListDataSQL())

            If IsNothing(ds) Then
                Return Nothing
            ElseIf IsNothing(ds.Tables(0)) Then
                Return Nothing
            ElseIf ds.Tables(0).Rows.Count = 0 Then
                Return Nothing
            Else
                Return ds.Tables(0)
            End If
        End Function

        ''' <summary>
        ''' SELECT文を生成
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CreateListDataSQL() As String
            ' This is the only query that selects every column with *, so the columns the caller
            ' receives follow the table definition. CreateListDataSQL2 instead lists eight fixed
            ' columns.
            Dim sb As System.Text.StringBuilder = _
            New System.Text.StringBuilder()

            With sb
                .Append("Select " & vbNewLine)
                .Append("	*    " & vbNewLine)
                .Append("From " & vbNewLine)
                .Append("	総括登録_メーカ " & vbNewLine)
                .Append("Order By " & vbNewLine)
                .Append("	位置 " & vbNewLine)
            End With
            Return sb.ToString()

        End Function
#End Region

#Region "総括登録_メーカマスタ検索一覧表示をする"
        ''' <summary>
        ''' 総括登録_メーカマスタ検索一覧表示
        ''' </summary>
        ''' <param name="strName">名称</param>
        ''' <param name="bolDelFlg">削除フラグ</param>
        ''' <param name="strTorokubiST">登録日（開始）</param>
        ''' <param name="strTorokubiEN">登録日（終了）</param>
        ''' <param name="strKoshinbiST">更新日（開始）</param>
        ''' <param name="strKoshinbiEN">更新日（終了）</param>
        ''' <param name="strTorokuUser">登録者</param>
        ''' <param name="strKoshinUser">更新者</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function SelectListData2(ByVal strName As String, ByVal bolDelFlg As Boolean, ByVal strTorokubiST As String, ByVal strTorokubiEN As String, ByVal strKoshinbiST As String, ByVal strKoshinbiEN As String, ByVal strTorokuUser As String, ByVal strKoshinUser As String) As DataTable

            ' CreateListDataSQL2 appends name/value pairs to ArySearch while it builds the WHERE
            ' clause. ConvArrayToParam then turns those pairs into paras, so the SQL must be built
            ' before the conversion.
            Dim ArySearch As New ArrayList
            Dim clsParam As New ParamController
            Dim ds As DataSet
            ' paras starts as a one-element array and is handed to ConvArrayToParam to receive the
            ' parameters collected in ArySearch.
            Dim paras() As System.Data.IDataParameter = New System.Data.IDataParameter(0) {}

            Dim strSelect As String = CreateListDataSQL2(strName, bolDelFlg, strTorokubiST, strTorokubiEN, strKoshinbiST, strKoshinbiEN, strTorokuUser, strKoshinUser, ArySearch, clsParam)
            clsParam.ConvArrayToParam(ArySearch, paras)

            ds = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), CommandType.Text, strSelect, _
                                             paras)

            ' The empty result follows the same rule as SelectListData: a search that matches
            ' nothing returns Nothing.
            If IsNothing(ds) Then
                Return Nothing
            ElseIf IsNothing(ds.Tables(0)) Then
                Return Nothing
            ElseIf ds.Tables(0).Rows.Count = 0 Then
                Return Nothing
            Else
                Return ds.Tables(0)
            End If
        End Function

        ''' <summary>
        ''' 総括登録_メーカマスタ検索一覧SQL文を生成する
        ''' </summary>
        ''' <param name="strName">名称</param>
        ''' <param name="bolDelFlg">削除フラグ</param>
        ''' <param name="strTorokubiST">登録日（開始）</param>
        ''' <param name="strTorokubiEN">登録日（終了）</param>
        ''' <param name="strKoshinbiST">更新日（開始）</param>
        ''' <param name="strKoshinbiEN">更新日（終了）</param>
        ''' <param name="strTorokuUser">登録者</param>
        ''' <param name="strKoshinUser">更新者</param>
        ''' <param name="ArySearch">パラメータ</param>
        ''' <param name="clsParam"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CreateListDataSQL2(ByVal strName As String, ByVal bolDelFlg As Boolean, ByVal strTorokubiST As String, ByVal strTorokubiEN As String, ByVal strKoshinbiST As String, ByVal strKoshinbiEN As String, ByVal strTorokuUser As String, ByVal strKoshinUser As String, ByRef ArySearch As ArrayList, ByRef clsParam As ParamController) As String
            Dim sb As System.Text.StringBuilder = _
            New System.Text.StringBuilder()

            With sb
                ' The column order here matches CreateUserDataSQL, so a row from either query
                ' carries the same eight columns.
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
                .Append("	総括登録_メーカ " & vbNewLine)
                .Append("Where " & vbNewLine)
                ' (NO <> '') is always present, so every optional filter below can start with AND
                ' without tracking whether it is the first condition.
                .Append("   (NO <> '')          " & vbNewLine)

                ' In VB, comparing a String with Nothing treats Nothing as "", so both a null and
                ' an empty name skip this filter. The value is wrapped in % for a contains match:
                ' "AB" becomes "%AB%". Any % or _ the user types also acts as a LIKE wildcard.
                If strName <> Nothing Then
                    .Append(" AND " & vbNewLine)
                    .Append("	名称 like @strName  " & vbNewLine)
                    Call clsParam.AttachParameter(ArySearch, "@strName", "%" & strName & "%")
                End If

                ' The delete-flag condition is always applied, so one search returns either only
                ' flagged rows or only unflagged rows, never both.
                .Append(" AND " & vbNewLine)
                .Append("  (削除フラグ = @bolDelFlg) " & vbNewLine)
                Call clsParam.AttachParameter(ArySearch, "@bolDelFlg", bolDelFlg)

                ' One AND is emitted here, and then exactly one of the three branches below adds
                ' the date condition. 登録日 is converted with style 111 into a yyyy/mm/dd string, so
                ' the comparison is textual. The inputs must use the same zero-padded format: a
                ' month written as 2 instead of 02 sorts after month 10. Both bounds are inclusive
                ' at day level because the time part is dropped.
                If strTorokubiST <> Nothing Or strTorokubiEN <> Nothing Then
                    .Append(" AND " & vbNewLine)
                    ' Only a start value was given, so only the lower bound is applied.
                    If strTorokubiST <> Nothing And strTorokubiEN = Nothing Then
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) " & vbNewLine)
                        Call clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)
                    End If
                    ' Only an end value was given, so only the upper bound is applied.
                    If strTorokubiST = Nothing And strTorokubiEN <> Nothing Then
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) " & vbNewLine)
                        Call clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)
                    End If
                    ' Both bounds were given, so both conditions are combined under the single AND
                    ' already written. Both parameters are attached.
                    If strTorokubiST <> Nothing And strTorokubiEN <> Nothing Then
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) " & vbNewLine)
                        .Append("AND " & vbNewLine)
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) " & vbNewLine)
                        Call clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)
                        Call clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)
                    End If
                End If
                ' 更新日 is filtered with the same three-way logic and yyyy/mm/dd text comparison as
                ' 登録日 above. The two date filters are independent, so giving both narrows the
                ' result to rows that satisfy each.
                If strKoshinbiST <> Nothing Or strKoshinbiEN <> Nothing Then
                    .Append(" AND " & vbNewLine)
                    If strKoshinbiST <> Nothing And strKoshinbiEN = Nothing Then
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinbiST) " & vbNewLine)
                        Call clsParam.AttachParameter(ArySearch, "@strKoshinbiST", strKoshinbiST)
                    End If
                    If strKoshinbiST = Nothing And strKoshinbiEN <> Nothing Then
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinbiEN) " & vbNewLine)
                        Call clsParam.AttachParameter(ArySearch, "@strKoshinbiEN", strKoshinbiEN)
                    End If
                    If strKoshinbiST <> Nothing And strKoshinbiEN <> Nothing Then
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinbiST) " & vbNewLine)
                        .Append("AND " & vbNewLine)
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinbiEN) " & vbNewLine)
                        Call clsParam.AttachParameter(ArySearch, "@strKoshinbiST", strKoshinbiST)
                        Call clsParam.AttachParameter(ArySearch, "@strKoshinbiEN", strKoshinbiEN)
                    End If
                End If
                ' The registering-user and updating-user filters are partial matches with %
                ' wrapping, like the name filter. An empty or null value skips each one.
                If strTorokuUser <> Nothing Then
                    .Append(" AND " & vbNewLine)
                    .Append("	登録ユーザ like @strTorokuUser  " & vbNewLine)
                    Call clsParam.AttachParameter(ArySearch, "@strTorokuUser", "%" & strTorokuUser & "%")
                End If
                If strKoshinUser <> Nothing Then
                    .Append(" AND " & vbNewLine)
                    .Append("	更新ユーザ like @strKoshinUser  " & vbNewLine)
                    Call clsParam.AttachParameter(ArySearch, "@strKoshinUser", "%" & strKoshinUser & "%")
                End If
                ' Results are ordered by 位置, the same order SelectListData uses.
                .Append("   ORDER BY       " & vbNewLine)
                .Append("            位置    " & vbNewLine)
            End With
            Return sb.ToString()

        End Function
#End Region

#Region "総括登録_メーカマスタデータをEntityに取得する。"
        ''' <summary>
        ''' 総括登録_メーカマスタデータをEntityに取得する。
        ''' </summary>
        ''' <returns>総括登録_メーカマスタEntity</returns>
        ''' <remarks>'2012.11.06 完了</remarks>
        Public Function SelectUserData(ByVal Meisyo As String) As SytaVan.Entity.entityMast
            ' The lookup is an exact match on 名称. If several rows share the name,
            ' ConvertDataSetToEntity reads only the first one returned, and this query has no
            ' ORDER BY to fix which row that is.
            Dim ds As DataSet = Nothing
            Dim param As System.Data.IDataParameter _
                    = Helper.CreateHasSettedParameter("@Meisyo", Meisyo)
            Dim cn As System.Data.IDbConnection = _
                    Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
            ds = Helper.ExecuteDataset(cn, CommandType.Text, CreateUserDataSQL(), param)
            ' No match returns Nothing rather than an empty entity.
            If IsNothing(ds) Then
                Return Nothing
            ElseIf IsNothing(ds.Tables(0)) Then
                Return Nothing
            ElseIf ds.Tables(0).Rows.Count = 0 Then
                Return Nothing
            Else
                Return ConvertDataSetToEntity(ds.Tables(0))
            End If
        End Function

        ''' <summary>
        ''' 総括登録_メーカマスタマスタSelect文を生成
        ''' </summary>
        ''' <returns>生成されたSQL文</returns>
        ''' <remarks>'2012.11.06 完了</remarks>
        Private Function CreateUserDataSQL() As String

            Dim sb As New System.Text.StringBuilder
            With sb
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
                ' This query names the table with the dbo schema, while the other statements in
                ' this class use the bare table name.
                .Append("	dbo.総括登録_メーカ " & vbNewLine)
                .Append("Where " & vbNewLine)
                .Append("	名称 = @Meisyo " & vbNewLine)
            End With
            Return sb.ToString()
        End Function

        ''' <summary>
        ''' DataSetからEntity変数に代入する
        ''' </summary>
        ''' <param name="dt">総括登録_メーカマスタデータテーブル</param>
        ''' <returns>総括登録_メーカマスタEntity</returns>
        ''' <remarks>'2012.11.06 完了</remarks>
        Private Function ConvertDataSetToEntity(ByVal dt As DataTable) As Entity.entityMast
            ' The entity is filled from Rows(0) only. The caller checks that the table has at
            ' least one row before calling, because Rows(0) on an empty table would fail.
            Dim setEntity As New Entity.entityMast
            Dim dr As DataRow
            With setEntity
                dr = dt.Rows(0)
                ' dr.Item("No") finds the NO column because a DataTable column lookup falls back
                ' to a case-insensitive match when the spelling differs only in case.
                .No = Converter.ConvNullToString(dr.Item("No"), "")
                .Ichi = Converter.ConvNullToString(dr.Item("位置"), "")
                .Meisyo = Converter.ConvNullToString(dr.Item("名称"), "")
                ' The date is formatted as "yyyy/MM/dd" and parsed back with CDate, which drops
                ' the time of day. A DBNull date leaves the entity field at its default value.
                If Not IsDBNull(dr.Item("登録日")) Then
                    .TorokuBi = CDate(Converter.ConvDateToString(CDate(dr.Item("登録日")), "yyyy/MM/dd", CStr(Date.MinValue)))
                End If
                If Not IsDBNull(dr.Item("更新日")) Then
                    .KoshinBi = CDate(Converter.ConvDateToString(CDate(dr.Item("更新日")), "yyyy/MM/dd", CStr(Date.MinValue)))
                End If
                ' DBNull becomes 0. Otherwise the value is compared with "False" and "True". False
                ' maps to 0 and every other value, including True, maps to 1, so a bit column
                ' reading True gives DelFlg = 1.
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
            Return setEntity
        End Function
#End Region

#Region "総括登録_メーカマスタデータを追加する"
        ''' <summary>
        ''' 総括登録_メーカマスタデータを追加する
        ''' </summary>
        ''' <param name="entity">総括登録_メーカマスタEntity</param>
        ''' <returns>正常に処理が行われた場合、0以外を返す</returns>
        ''' <remarks>'2012.11.06 完了</remarks>
        Public Function Insert(ByVal entity As Entity.entityMast) As Integer
            ' returnValue stays 0 unless the transactional overload completes. It holds that
            ' overload's result only after the commit succeeds.
            Dim returnValue As Integer = 0

            Dim cn As System.Data.IDbConnection = _
                    Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
            Dim tran As System.Data.IDbTransaction = Nothing

            Try
                cn.Open()
                ' The transaction starts only after cn.Open succeeds. If Open throws, tran is
                ' still Nothing and the Catch skips the rollback.
                tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

                returnValue = Insert(tran, entity)

                tran.Commit()

            Catch ex As Exception
                ' Any failure in the insert or the commit rolls the transaction back. The bare
                ' Throw then rethrows the original exception with its stack, so the caller still
                ' sees the error.
                If Not IsNothing(tran) Then
                    tran.Rollback()
                End If

                Throw
            Finally
                ' tran and cn are disposed on both the success path and the failure path.
                If Not IsNothing(tran) Then
                    tran.Dispose()
                End If
                If Not IsNothing(cn) Then
                    cn.Dispose()
                End If
            End Try

            Return returnValue

        End Function

        ''' <summary>
        ''' 総括登録_メーカマスタデータを追加する
        ''' </summary>
        ''' <param name="tran">トランザクション</param>
        ''' <param name="entity">総括登録_メーカマスタEntity</param>
        ''' <returns>正常に処理が行われた場合、0以外を返す</returns>
        ''' <remarks>'2012.11.06 完了</remarks>
        Public Function Insert(ByVal tran As System.Data.IDbTransaction, ByVal entity As Entity.entityMast) As Integer

            ' The seven parameter names must match the placeholders in CreateInsertSQL. NO is not
            ' in the INSERT column list, so its value for the new row comes from the table itself.
            Dim paras(6) As System.Data.IDataParameter

            paras(0) = Helper.CreateHasSettedParameter("Ichi", entity.Ichi)
            paras(1) = Helper.CreateHasSettedParameter("Name", entity.Meisyo) '名称
            paras(2) = Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg) '削除フラグ
            paras(3) = Helper.CreateHasSettedParameter("TorokuBi", entity.TorokuBi)
            ' For a Date, Nothing equals Date.MinValue, so an update date that was never set is
            ' stored as NULL instead of the minimum date. TorokuBi has no such check and is passed
            ' as is.
            If entity.KoshinBi = Nothing Then
                paras(4) = Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
            Else
                paras(4) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
            End If
            paras(5) = Helper.CreateHasSettedParameter("TorokuUser", entity.TorokuUser)
            paras(6) = Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

            Return Helper.ExecuteNonQuery(tran, CommandType.Text, _
                                              CreateInsertSQL(), paras)

        End Function

        ''' <summary>
        ''' 総括登録_メーカマスタデータを追加するSQL文を生成する
        ''' </summary>
        ''' <returns>生成されたSQL文</returns>
        ''' <remarks>'2012.11.06 完了</remarks>
        Private Function CreateInsertSQL() As String
            Dim sb As New System.Text.StringBuilder
            With sb
                .Append("INSERT INTO 総括登録_メーカ " & vbNewLine)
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
            Return sb.ToString()
        End Function
#End Region

#Region "総括登録_メーカマスタデータを削除する"
        ''' <summary>
        ''' 総括登録_メーカマスタデータを削除する
        ''' </summary>
        ''' <param name="tran">トランザクション</param>
        ''' <param name="entity">総括登録_メーカマスタマスタEntity</param>
        ''' <returns>正常に処理が行われた場合、0以外を返す</returns>
        ''' <remarks>'2012.11.06 完了</remarks>
        Public Function Delete(ByVal tran As System.Data.IDbTransaction, ByVal entity As Entity.entityMast) As Integer

            ' Delete runs on the caller's transaction and neither opens nor commits anything.
            ' Every row whose NO equals entity.No is removed.
            Dim paras(0) As System.Data.IDataParameter
            paras(0) = Helper.CreateHasSettedParameter("@No", entity.No)
            Return Helper.ExecuteNonQuery(tran, CommandType.Text, _
                                                CreateDeleteSQL(), paras)

        End Function

        ''' <summary>
        ''' 総括登録_メーカマスタデータを削除するSQL文を生成する
        ''' </summary>
        ''' <returns>生成されたSQL文</returns>
        ''' <remarks>'2012.11.06 完了</remarks>
        Private Function CreateDeleteSQL() As String

            Dim sb As New System.Text.StringBuilder
            With sb
                .Append("DELETE FROM 総括登録_メーカ " & vbNewLine)   '-- テーブル(総括登録_メーカマスタ)を削除
                .Append("WHERE " & vbNewLine)                        '-- テーブル(総括登録_メーカマスタ)の条件を指定
                ' The match is on NO alone, so the other entity fields play no part in choosing
                ' the row.
                .Append("	NO = @No " & vbNewLine)                  '-- テーブル(総括登録_メーカマスタ)のNOの項目で指定
            End With
            Return sb.ToString()

        End Function
#End Region

#Region "総括登録_メーカマスタデータを位置で削除する"
        ''' <summary>
        ''' 総括登録_メーカマスタデータを位置で削除する
        ''' </summary>
        ''' <param name="tran">トランザクション</param>
        ''' <param name="entity">総括登録_メーカマスタマスタEntity</param>
        ''' <returns>正常に処理が行われた場合、0以外を返す</returns>
        ''' <remarks>'2012.11.06 完了</remarks>
        Public Function Delete2(ByVal tran As System.Data.IDbTransaction, ByVal entity As Entity.entityMast) As Integer

            ' Delete2 matches on 位置, not NO, so it removes every row with that position, which can
            ' be more than one row.
            Dim paras(0) As System.Data.IDataParameter
            paras(0) = Helper.CreateHasSettedParameter("@Ichi", entity.Ichi)
            Return Helper.ExecuteNonQuery(tran, CommandType.Text, _
                                                CreateDeleteSQL2(), paras)

        End Function

        ''' <summary>
        ''' 総括登録_メーカマスタデータを位置で削除するSQL文を生成する
        ''' </summary>
        ''' <returns>生成されたSQL文</returns>
        ''' <remarks>'2012.11.06 完了</remarks>
        Private Function CreateDeleteSQL2() As String

            Dim sb As New System.Text.StringBuilder
            With sb
                .Append("DELETE FROM 総括登録_メーカ " & vbNewLine)   '-- テーブル(総括登録_メーカマスタ)を削除
                .Append("WHERE " & vbNewLine)                        '-- テーブル(総括登録_メーカマスタ)の条件を指定
                .Append("	位置 = @Ichi " & vbNewLine)                  '-- テーブル(総括登録_メーカマスタ)の位置の項目で指定
            End With
            Return sb.ToString()

        End Function
#End Region

#Region "総括登録_メーカマスタデータを更新する"
        ''' <summary>
        ''' 総括登録_メーカマスタデータを更新する
        ''' </summary>
        ''' <param name="entity">総括登録_メーカマスタEntity</param>
        ''' <returns>正常に処理が行われた場合、0以外を返す</returns>
        ''' <remarks>'2012.11.06 完了</remarks>
        Public Function Update(ByVal entity As Entity.entityMast) As Integer
            ' Update follows the same open, begin, delegate, commit or rollback-and-rethrow
            ' pattern as the Insert wrapper, and returns 0 unless the commit succeeds.
            Dim returnValue As Integer = 0

            Dim cn As System.Data.IDbConnection = _
                    Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
            Dim tran As System.Data.IDbTransaction = Nothing

            Try
                cn.Open()
                tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

                returnValue = Update(tran, entity)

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

            Return returnValue
        End Function

        ''' <summary>
        ''' 総括登録_メーカマスタデータを更新する
        ''' </summary>
        ''' <param name="tran">トランザクション</param>
        ''' <param name="entity">総括登録_メーカマスタEntity</param>
        ''' <returns>正常に処理が行われた場合、0以外を返す</returns>
        ''' <remarks>'2012.11.06 完了</remarks>
        Public Function Update(ByVal tran As System.Data.IDbTransaction, ByVal entity As Entity.entityMast) As Integer

            ' Six parameters are passed. 登録日 and 登録ユーザ are not in the SET list, so the
            ' registration fields of an existing row are never changed by an update.
            Dim paras(5) As System.Data.IDataParameter

            paras(0) = Helper.CreateHasSettedParameter("No", entity.No)
            paras(1) = Helper.CreateHasSettedParameter("Ichi", entity.Ichi)
            paras(2) = Helper.CreateHasSettedParameter("Name", entity.Meisyo)
            paras(3) = Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg)
            ' An unset KoshinBi (Date.MinValue) is written as NULL, the same as in Insert.
            If entity.KoshinBi = Nothing Then
                paras(4) = Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
            Else
                paras(4) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
            End If
            paras(5) = Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)
            Return Helper.ExecuteNonQuery(tran, CommandType.Text, _
                                                CreateUpdateSQL(), paras)

        End Function

        ''' <summary>
        ''' 総括登録_メーカマスタデータを更新するSQL文を生成する
        ''' </summary>
        ''' <returns>生成されたSQL文</returns>
        ''' <remarks>'2012.11.06 完了</remarks>
        Private Function CreateUpdateSQL() As String

            Dim sb As New System.Text.StringBuilder
            With sb
                .Append("UPDATE 総括登録_メーカ           " & vbNewLine)
                .Append("SET " & vbNewLine)
                ' Every listed column is overwritten, including 位置 and 削除フラグ. The entity must
                ' therefore carry the current values of any fields that are not meant to change,
                ' or they are replaced.
                .Append("	位置          = @Ichi,            " & vbNewLine)
                .Append("	名称          = @Name,          " & vbNewLine)
                .Append("	削除フラグ    = @DelFlg,        " & vbNewLine)
                .Append("	更新日        = @KoshinBi,      " & vbNewLine)
                .Append("	更新ユーザ    = @KoshinUser     " & vbNewLine)
                .Append("WHERE " & vbNewLine)
                ' The row is chosen by NO. If no row has that NO, nothing is updated and no error
                ' is raised here.
                .Append("	NO     = @No                   " & vbNewLine)
            End With
            Return sb.ToString()

        End Function
#End Region

#Region "NOを取得する"
        ''' <summary>
        ''' NOを取得
        ''' </summary>
        ''' <param name="No">NO</param>
        ''' <returns>NO</returns>
        ''' <remarks>'2012.11.06 完了</remarks>
        Public Function GetName(ByVal No As String) As String

            ' The statement selects NO back by NO, so the result is the matching NO itself. A
            ' non-empty result shows that a row with that NO exists, and "" comes back through
            ' ConvNullToString's fallback when none does. Each call uses its own connection from
            ' Helper.GetConnection.
            Dim paras(0) As System.Data.IDataParameter
            paras(0) = Helper.CreateHasSettedParameter("@No", No)
            Dim Name As String = Converter.ConvNullToString(Helper.ExecuteScalar(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), _
                                                                  CommandType.Text, _
                                                                  CreateGetNameSQL(), _
                                                                  paras), "")
            Return Name

        End Function

        ''' <summary>
        ''' NOを取得するSQL文を生成する
        ''' </summary>
        ''' <returns>生成されたSQL文</returns>
        ''' <remarks>'2012.11.06 完了</remarks>
        Private Function CreateGetNameSQL() As String

            Dim sb As New System.Text.StringBuilder
            With sb
                ' Only the NO column is selected, so no other field of the matching row is read.
                .Append("SELECT NO FROM 総括登録_メーカ " & vbNewLine)
                .Append("WHERE " & vbNewLine)
                .Append("	NO = @No " & vbNewLine)
            End With
            Return sb.ToString()

        End Function
#End Region

    End Class

End Namespace
