' Reads and writes rows of the 表紙登録_特記事項09 table on SQL Server through the Helper inherited from
' DataAccessBase. Each public method pairs with a private builder that returns the SQL text; the
' public method binds parameters and runs that text through Helper. Reads return the first result
' table, or Nothing when no rows come back, and the lookup by name maps its first row into an
' entityMast through ConvertDataSetToEntity. Insert and Update each have two overloads: one opens
' a connection and a ReadCommitted transaction, calls the overload that takes a transaction, then
' commits or rolls back. Delete and Delete2 exist only in the form that takes a transaction, so
' the caller must open, commit and dispose it.
Imports System.Text
Imports System.Data
Imports MelleRa
Imports MelleRa.DBA

Namespace DBA
''' <summary>
''' Stateless data access for one table; every method fetches its own connection from Helper, so
''' nothing is shared between calls except what the caller passes in.
''' </summary>
Public Class dbaHyoshiToroku_TokkiJikou09
    Inherits MelleRa.DBA.DataAccessBase

#Region "一覧データ取得"

    ''' <summary>
    ''' 一覧データを返す
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SelectListData() As DataTable
        ' Reads every row ordered by 位置, with no filter and no parameters.
        Dim dst As DataSet

        '接続文字列オブジェクトの生成
        Dim connection As IDbConnection = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
        'SQL文作成
        Dim strSql As String = CreateListDataSQL()

        ' Only the first table of the returned DataSet is used, because the SQL holds a single
        ' SELECT.
        dst = Helper.ExecuteDataset(connection, CommandType.Text, strSql)

        ' Callers receive Nothing, not an empty DataTable, when the query matches no rows, so they
        ' must test for Nothing before reading Rows.
        If IsNothing(dst) = False Then
            If IsNothing(dst.Tables(0)) = False Then
                If dst.Tables(0).Rows.Count <> 0 Then
                    Return dst.Tables(0)
                End If
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' 一覧データ取得用のSQL文
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CreateListDataSQL() As String
        ' Selecting * returns every column the table has, unlike CreateListDataSQL2, which names
        ' eight columns.
        Dim objSql As StringBuilder = New StringBuilder

        With objSql
            .Append("Select " & vbCrLf)
            .Append("	*    " & vbCrLf)
            .Append("From " & vbCrLf)
            .Append("	表紙登録_特記事項09 " & vbCrLf)
            .Append("Order By " & vbCrLf)
            .Append("	位置 " & vbCrLf)
        End With

        Return objSql.ToString
    End Function

    ''' <summary>
    ''' 一覧検索データを返す
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SelectListData2(ByVal strName As String, _
                                    ByVal bolDelFlg As Boolean, _
                                    ByVal strTorokubiST As String, _
                                    ByVal strTorokubiEN As String, _
                                    ByVal strKoshinbiST As String, _
                                    ByVal strKoshinbiEN As String, _
                                    ByVal strTorokuUser As String, _
                                    ByVal strKoshinUser As String) As DataTable
        ' Search entry point: CreateListDataSQL2 builds the WHERE clause and collects the matching
        ' parameters in ArySearch at the same time, so the SQL text and the parameter list always
        ' agree.
        Dim dst As DataSet

        '引数設定用
        Dim ArySearch As New ArrayList
        ' ParamController gathers the name and value pairs while the SQL is built, and
        ' ConvArrayToParam then turns them into the IDataParameter array that is passed to the
        ' query.
        Dim clsParam As New ParamController
        Dim params(0) As IDataParameter

        ' ArySearch and clsParam are filled inside this call, so it must run before
        ' ConvArrayToParam reads them.
        Dim strSql As String = CreateListDataSQL2(strName, _
                                                  bolDelFlg, _
                                                  strTorokubiST, _
                                                  strTorokubiEN, _
                                                  strKoshinbiST, _
                                                  strKoshinbiEN, _
                                                  strTorokuUser, _
                                                  strKoshinUser, _
                                                  ArySearch, _
                                                  clsParam)

        '引数を配列に変換
        clsParam.ConvArrayToParam(ArySearch, params)

        '接続文字列オブジェクトの生成
        Dim connection As IDbConnection = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)

        dst = Helper.ExecuteDataset(connection, CommandType.Text, strSql, params)

        ' Same empty-result rule as SelectListData: Nothing comes back when no rows match.
        If IsNothing(dst) = False Then
            If IsNothing(dst.Tables(0)) = False Then
                If dst.Tables(0).Rows.Count <> 0 Then
                    Return dst.Tables(0)
                End If
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' サブ画面用一覧データ取得用のSQL文
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CreateListDataSQL2(ByVal strName As String, _
                                        ByVal bolDelFlg As Boolean, _
                                        ByVal strTorokubiST As String, _
                                        ByVal strTorokubiEN As String, _
                                        ByVal strKoshinbiST As String, _
                                        ByVal strKoshinbiEN As String, _
                                        ByVal strTorokuUser As String, _
                                        ByVal strKoshinUser As String, _
                                        ByRef ArySearch As ArrayList, _
                                        ByRef clsParam As ParamController) As String

        'SQL文作成StringBuilder
        Dim objSql As New StringBuilder

        ' Filters are appended only for the arguments the caller supplies; comparing a String to
        ' Nothing in VB treats Nothing and "" alike, so both an empty string and Nothing skip a
        ' filter.
        With objSql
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
            .Append("	表紙登録_特記事項09 " & vbCrLf)

            'Where
            .Append("Where " & vbCrLf)
            ' This always-present first condition lets every later clause start with AND,
            ' whichever optional filters are added.
            .Append("   (NO <> '')          " & vbCrLf)

            '名称
            If strName <> Nothing Then
                .Append(" AND " & vbCrLf)
                .Append("	名称 like @strName  " & vbCrLf)
                ' The value is wrapped as %value%, so the name matches anywhere in 名称; for
                ' example, "abc" becomes "%abc%".
                clsParam.AttachParameter(ArySearch, "@strName", "%" & strName & "%")
            End If

            '削除フラグ
            .Append(" AND " & vbCrLf)
            .Append("  (削除フラグ = @bolDelFlg) " & vbCrLf)
            clsParam.AttachParameter(ArySearch, "@bolDelFlg", bolDelFlg)

            '登録日
            If strTorokubiST <> Nothing Or strTorokubiEN <> Nothing Then
                .Append(" AND " & vbCrLf)
                If strTorokubiST <> Nothing And strTorokubiEN = Nothing Then
                    ' CONVERT style 111 renders the date as yyyy/mm/dd text, and the comparison is
                    ' on strings, so the parameter must use the same zero-padded yyyy/MM/dd form.
                    ' Because the time of day is dropped, a row is included on the end date
                    ' itself.
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)
                End If
                If strTorokubiST = Nothing And strTorokubiEN <> Nothing Then
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)
                End If
                ' With both bounds set, the range is inclusive at both ends and is joined with a
                ' second AND.
                If strTorokubiST <> Nothing And strTorokubiEN <> Nothing Then
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) " & vbCrLf)
                    .Append("AND " & vbCrLf)
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)
                    clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)
                End If
            End If

            '更新日
            If strKoshinbiST <> Nothing Or strKoshinbiEN <> Nothing Then
                .Append(" AND " & vbCrLf)
                If strKoshinbiST <> Nothing And strKoshinbiEN = Nothing Then
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinbiST) " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strKoshinbiST", strKoshinbiST)
                End If
                If strKoshinbiST = Nothing And strKoshinbiEN <> Nothing Then
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinbiEN) " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strKoshinbiEN", strKoshinbiEN)
                End If
                If strKoshinbiST <> Nothing And strKoshinbiEN <> Nothing Then
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinbiST) " & vbCrLf)
                    .Append("AND " & vbCrLf)
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinbiEN) " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strKoshinbiST", strKoshinbiST)
                    clsParam.AttachParameter(ArySearch, "@strKoshinbiEN", strKoshinbiEN)
                End If
            End If

            '登録ユーザ
            If strTorokuUser <> Nothing Then
                ' Same %value% partial match as the name filter, applied to the registering user.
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

            ' Rows are ordered by 位置 here as well, so the search keeps the same order as the
            ' unfiltered list.
            .Append("   ORDER BY       " & vbCrLf)
            .Append("            位置    " & vbCrLf)

        End With

        Return objSql.ToString

    End Function

#End Region

#Region "ユーザデータ取得"

    ''' <summary>
    ''' 一覧データを返す
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SelectUserData(ByVal Meisyo As String) As Entity.entityMast
        ' Looks up rows whose 名称 equals Meisyo exactly and returns only the first as an entity, or
        ' Nothing when none match.
        Dim dst As DataSet

        Dim params(0) As IDataParameter

        params(0) = Helper.CreateHasSettedParameter("@Meisyo", Meisyo)

        '接続文字列オブジェクトの生成
        Dim connection As IDbConnection = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)

        'SQL文作成
        Dim strSql As String = CreateUserDataSQL()

        ' Several rows can share the same 名称; the SQL has no ORDER BY, so which one becomes row 0
        ' is left to the database.
        dst = Helper.ExecuteDataset(connection, CommandType.Text, strSql, params)

        If IsNothing(dst) = False Then
            If IsNothing(dst.Tables(0)) = False Then
                If dst.Tables(0).Rows.Count <> 0 Then
                    ' Mapping is done only after the row count check, because
                    ' ConvertDataSetToEntity reads Rows(0) without checking.
                    Return ConvertDataSetToEntity(dst.Tables(0))
                End If
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' データ取得用のSQL文
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CreateUserDataSQL() As String
        Dim objSql As New StringBuilder

        With objSql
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
            ' Exact equality here, unlike the LIKE search in CreateListDataSQL2.
            .Append("	dbo.表紙登録_特記事項09 " & vbCrLf)
            .Append("Where " & vbCrLf)
            .Append("	名称 = @Meisyo " & vbCrLf)
        End With

        Return objSql.ToString

    End Function


    ''' <summary>
    ''' エンティティに変換
    ''' </summary>
    ''' <param name="dt"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ConvertDataSetToEntity(ByVal dt As DataTable) As Entity.entityMast
        ' Copies the first row of dt into a new entityMast; the caller must ensure the table has
        ' at least one row.
        Dim objEntity As New Entity.entityMast
        Dim row As DataRow

        With objEntity
            row = dt.Rows(0)
            ' Null text columns become "" instead of DBNull, so entity string fields never hold
            ' DBNull.
            .No = EvmeFen.Converter.ConvNullToString(row.Item("No"), "")
            .Ichi = EvmeFen.Converter.ConvNullToString(row.Item("位置"), "")
            .Meisyo = EvmeFen.Converter.ConvNullToString(row.Item("名称"), "")
            If IsDBNull(row.Item("登録日")) = False Then
                ' Formatting the date as yyyy/MM/dd and parsing it back drops the time of day; for
                ' example, a value holding 14:30 becomes midnight of the same day. A null column
                ' leaves TorokuBi at its default.
                .TorokuBi = CDate(EvmeFen.Converter.ConvDateToString(CDate(row.Item("登録日")), "yyyy/MM/dd", CStr(Date.MinValue)))
            End If
            If IsDBNull(row.Item("更新日")) = False Then
                .KoshinBi = CDate(EvmeFen.Converter.ConvDateToString(CDate(row.Item("更新日")), "yyyy/MM/dd", CStr(Date.MinValue)))
            End If
            ' A null flag maps to 0, the value "False" maps to 0, and any other value maps to 1.
            If IsDBNull(row.Item("削除フラグ")) Then
                .DelFlg = 0
            Else
                Select Case (row.Item("削除フラグ"))
                    Case "False"
                        .DelFlg = 0
                    Case "True"
                        .DelFlg = 1
                    Case Else
                        .DelFlg = 1
                End Select
            End If
            .TorokuUser = EvmeFen.Converter.ConvNullToString(row.Item("登録ユーザ"), "")
            .KoshinUser = EvmeFen.Converter.ConvNullToString(row.Item("更新ユーザ"), "")
        End With

        Return objEntity
    End Function

#End Region

#Region "登録処理"

    ''' <summary>
    ''' 登録処理
    ''' </summary>
    ''' <param name="entity"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Insert(ByVal entity As Entity.entityMast) As Integer
        ' Nothing for an Integer is 0, so 0 is the starting value of result.
        Dim result As Integer = Nothing

        '接続文字列オブジェクトの生成
        Dim connection As IDbConnection = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)

        Dim tran As IDbTransaction = Nothing
        Try
            connection.Open()
            ' The ReadCommitted transaction holds only the single INSERT issued by the other
            ' overload.
            tran = connection.BeginTransaction(IsolationLevel.ReadCommitted)

            'ロック領域
            result = Insert(tran, entity)

            'チェック無しはイレギュラー事態なので例外スローさせる
            tran.Commit()

        Catch ex As Exception
            ' tran stays Nothing if Open or BeginTransaction failed, so rollback runs only once a
            ' transaction exists.
            If IsNothing(tran) = False Then
                tran.Rollback()
            End If

            ' A bare Throw rethrows the original exception with its stack trace intact after the
            ' rollback.
            Throw
        Finally
            ' The transaction and the connection are disposed on both success and failure.
            If IsNothing(tran) = False Then
                tran.Dispose()
            End If

            If IsNothing(connection) = False Then
                connection.Dispose()
            End If
        End Try
        Return result
    End Function

    ''' <summary>
    ''' 登録処理メイン
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Insert(ByVal tran As IDbTransaction, ByVal entity As Entity.entityMast) As Integer
        ' Seven parameters, one for each column in CreateInsertSQL; NO is not among them, so its
        ' value comes from the table definition.
        Dim params(6) As IDataParameter

        params(0) = Helper.CreateHasSettedParameter("Ichi", entity.Ichi)
        params(1) = Helper.CreateHasSettedParameter("Name", entity.Meisyo)
        params(2) = Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg)
        ' TorokuBi has no such check, so its value is passed unchanged even when unset.
        params(3) = Helper.CreateHasSettedParameter("TorokuBi", entity.TorokuBi)
        ' An unset Date equals Date.MinValue, which VB treats as Nothing, so an entity with no
        ' update date stores NULL in 更新日 instead of the minimum date.
        If entity.KoshinBi = Nothing Then
            params(4) = Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
        Else
            params(4) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
        End If
        params(5) = Helper.CreateHasSettedParameter("TorokuUser", entity.TorokuUser)
        params(6) = Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

        'SQL文作成
        Dim strSql As String = CreateInsertSQL()

        ' Runs inside the caller's transaction, so this overload can be combined with Delete or
        ' Update in one unit of work, and nothing is committed here.
        Return Helper.ExecuteNonQuery(tran, CommandType.Text, strSql, params)
    End Function

    ''' <summary>
    ''' 追加処理用のSQL文
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CreateInsertSQL() As String
        Dim objSql As New StringBuilder

        With objSql
            .Append("INSERT INTO 表紙登録_特記事項09 " & vbCrLf)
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

        Return objSql.ToString

    End Function

#End Region

#Region "削除処理"

    ''' <summary>
    ''' 削除処理メイン
    ''' </summary>
    ''' <param name="tran">SQLトランザクション</param>
    ''' <param name="entity">エンティティ</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Delete(ByVal tran As IDbTransaction, ByVal entity As Entity.entityMast) As Integer

        Dim params(0) As IDataParameter

        ' Removes the row or rows whose NO equals entity.No; only the No field of the entity is
        ' read.
        params(0) = Helper.CreateHasSettedParameter("@No", entity.No)

        'SQL文作成
        Dim strSql As String = CreateDeleteSQL()

        ' Like every transactional overload here, this neither commits nor disposes tran; the
        ' caller must do both.
        Return Helper.ExecuteNonQuery(tran, CommandType.Text, strSql, params)
    End Function

    ''' <summary>
    ''' 削除処理用のSQL文
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CreateDeleteSQL() As String
        Dim objSql As New StringBuilder

        With objSql
            .Append("DELETE FROM 表紙登録_特記事項09 " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	NO = @No " & vbCrLf)
        End With

        Return objSql.ToString

    End Function

    ''' <summary>
    ''' 削除処理メイン
    ''' </summary>
    ''' <param name="tran">SQLトランザクション</param>
    ''' <param name="entity">エンティティ</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Delete2(ByVal tran As IDbTransaction, ByVal entity As Entity.entityMast) As Integer

        Dim params(0) As IDataParameter

        ' Deletes by 位置 instead of NO, so every row sharing that position is removed in one
        ' statement.
        params(0) = Helper.CreateHasSettedParameter("@Ichi", entity.Ichi)

        'SQL文作成
        Dim strSql As String = CreateDeleteSQL2()

        Return Helper.ExecuteNonQuery(tran, CommandType.Text, strSql, params)
    End Function

    ''' <summary>
    ''' 削除処理用のSQL文
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CreateDeleteSQL2() As String
        Dim objSql As New StringBuilder

        With objSql
            .Append("DELETE FROM 表紙登録_特記事項09 " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	位置 = @Ichi " & vbCrLf)
        End With

        Return objSql.ToString

    End Function

#End Region

#Region "更新処理"

    ''' <summary>
    ''' 更新処理
    ''' </summary>
    ''' <param name="entity"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Update(ByVal entity As Entity.entityMast) As Integer
        ' Same connection, transaction, rollback and dispose pattern as the single-argument
        ' Insert, wrapped around the transactional Update.
        Dim result As Integer = Nothing

        '接続文字列オブジェクトの生成
        Dim connection As IDbConnection = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)

        Dim tran As IDbTransaction = Nothing
        Try
            connection.Open()
            tran = connection.BeginTransaction(IsolationLevel.ReadCommitted)

            'ロック領域
            result = Update(tran, entity)

            'チェック無しはイレギュラー事態なので例外スローさせる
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

            If IsNothing(connection) = False Then
                connection.Dispose()
            End If
        End Try
        Return result
    End Function

    ''' <summary>
    ''' 更新処理メイン
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Update(ByVal tran As IDbTransaction, ByVal entity As Entity.entityMast) As Integer
        ' Six parameters: NO selects the row, and the other five overwrite the matching columns in
        ' CreateUpdateSQL.
        Dim params(5) As IDataParameter

        params(0) = Helper.CreateHasSettedParameter("No", entity.No)
        params(1) = Helper.CreateHasSettedParameter("Ichi", entity.Ichi)
        params(2) = Helper.CreateHasSettedParameter("Name", entity.Meisyo)
        params(3) = Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg)
        ' Same rule as in Insert: an unset update date is written as NULL.
        If entity.KoshinBi = Nothing Then
            params(4) = Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
        Else
            params(4) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
        End If
        params(5) = Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

        'SQL文作成
        Dim strSql As String = CreateUpdateSQL()

        Return Helper.ExecuteNonQuery(tran, CommandType.Text, strSql, params)
    End Function

    ''' <summary>
    ''' 更新SQL作成
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CreateUpdateSQL() As String
        Dim objSql As New StringBuilder

        With objSql
            ' 登録日 and 登録ユーザ are left out of the SET list, so an update never changes the
            ' registration data.
            .Append("UPDATE 表紙登録_特記事項09           " & vbCrLf)
            .Append("SET " & vbCrLf)
            .Append("	位置          = @Ichi,            " & vbCrLf)
            .Append("	名称          = @Name,          " & vbCrLf)
            .Append("	削除フラグ    = @DelFlg,        " & vbCrLf)
            .Append("	更新日        = @KoshinBi,      " & vbCrLf)
            .Append("	更新ユーザ    = @KoshinUser     " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            ' NO identifies the single row to change; if no row matches, nothing changes and no
            ' error is raised here.
            .Append("	NO     = @No                   " & vbCrLf)
        End With

        Return objSql.ToString

    End Function

#End Region

#Region "NO取得"

    ''' <summary>
    ''' 名称取得
    ''' </summary>
    ''' <returns>名称取得</returns>
    ''' <remarks></remarks>
    Public Function GetName(ByVal No As String) As String
        ' Returns the NO of the row whose NO equals the argument, so the result is either the
        ' argument's value or "" when no such row exists; it serves as an existence check rather
        ' than a name lookup.
        Dim strRtn As String

        Dim params(0) As IDataParameter

        params(0) = Helper.CreateHasSettedParameter("@No", No)

        ' ExecuteScalar yields the first column of the first row; a missing row or a null value
        ' both become "" through ConvNullToString.
        strRtn = EvmeFen.Converter.ConvNullToString( _
            Helper.ExecuteScalar( _
            Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), _
            CommandType.Text, _
            CreateGetNameSQL, _
            params), "")

        Return strRtn
    End Function

    ''' <summary>
    ''' 名称取得用sql作成
    ''' </summary>
    ''' <returns>sql</returns>
    ''' <remarks></remarks>
    Private Function CreateGetNameSQL() As String
        Dim objSql As New StringBuilder

        With objSql
            ' Selects NO itself, not 名称, which is why GetName returns a NO value.
            .Append("SELECT NO FROM 表紙登録_特記事項09 " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	NO = @No " & vbCrLf)
        End With

        Return objSql.ToString

    End Function

#End Region

End Class
End Namespace
