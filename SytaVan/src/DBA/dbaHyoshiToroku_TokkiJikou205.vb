' Reads and writes rows of the 表紙登録_特記事項205 table through the inherited DataAccessBase helpers,
' and each method opens its connection with the same GetConnection arguments. Each public method
' pairs with a private builder that returns the SQL text, and values reach SQL only as parameters.
' Reads return a DataTable, an entityMast built from the first matching row, or a string, and the
' list reads return Nothing instead of an empty table. Insert and Update each have a wrapper that
' opens its own connection and transaction, plus an overload that runs inside a caller's
' transaction. The Delete methods exist only in the transactional form, so the caller must commit
' or roll back.
Imports MelleRa
Imports MelleRa.DBA
Imports MelleRa.DBA.Helper
Imports SytaVan.Entity
Imports EvmeFen
Imports EvmeFen.Converter
Imports System.Text

Namespace DBA
''' <summary>
''' Holds no fields, and every method either creates its own connection or takes a transaction, so
''' an instance keeps no state between calls.
''' </summary>
Public Class dbaHyoshiToroku_TokkiJikou205
    Inherits DataAccessBase

#Region "一覧表示"
    ''' <summary>
    ''' データセットを取得する
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SelectListData() As DataTable
        Dim dataSet As DataSet
        ' No parameters are passed because CreateListDataSQL embeds no values.
        dataSet = ExecuteDataset(GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), _
                                 CommandType.Text, _
                                 CreateListDataSQL())

        ' A missing DataSet, a missing first table and zero rows all give Nothing, so callers must
        ' test for Nothing rather than for an empty table.
        If IsNothing(dataSet) OrElse IsNothing(dataSet.Tables(0)) OrElse dataSet.Tables(0).Rows.Count = 0 Then
            Return Nothing
        End If

        Return dataSet.Tables(0)
    End Function

    ''' <summary>
    '''  SQL取得
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CreateListDataSQL() As String
        ' Selects every column, sorted by 位置 so the list follows the stored position order.
        Dim sql As New StringBuilder
        With sql
            .Append("Select " & vbCrLf)
            .Append("	*    " & vbCrLf)
            .Append("From " & vbCrLf)
            .Append("	表紙登録_特記事項205 " & vbCrLf)
            .Append("Order By " & vbCrLf)
            .Append("	位置 " & vbCrLf)
        End With
        Return sql.ToString
    End Function
#End Region

#Region "一覧表示(検索)"
    ''' <summary>
    ''' データセットを取得する(検索)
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
        Dim dataSet As DataSet

        ' ArySearch collects name/value pairs while the SQL text is being built, so the parameter
        ' set matches exactly the placeholders that were written.
        Dim ArySearch As New ArrayList
        Dim clsParam As New ParamController
        Dim strSQL(0) As IDataParameter
        ' The SQL must be built before ConvArrayToParam runs, because ArySearch is filled only
        ' during CreateListDataSQL2.
        Dim str As String = CreateListDataSQL2(strName, bolDelFlg, strTorokubiST, strTorokubiEN, strKoshinbiST, strKoshinbiEN, strTorokuUser, strKoshinUser, ArySearch, clsParam)
        clsParam.ConvArrayToParam(ArySearch, strSQL)
        dataSet = ExecuteDataset(GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), _
                                 CommandType.Text, _
                                 str, _
                                 strSQL)

        ' Uses the same empty-result rule as SelectListData.
        If IsNothing(dataSet) OrElse IsNothing(dataSet.Tables(0)) OrElse dataSet.Tables(0).Rows.Count = 0 Then
            Return Nothing
        End If

        Return dataSet.Tables(0)
    End Function

    ''' <summary>
    '''  SQL取得(検索)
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

        ' Builds the WHERE clause from whichever criteria are filled in. For each placeholder it
        ' writes, it records a parameter in ArySearch through clsParam. VB compares a String with
        ' Nothing as if it were an empty string, so both Nothing and "" count as not entered and
        ' skip that condition.
        Dim sql As New StringBuilder
        With sql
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
            .Append("	表紙登録_特記事項205 " & vbCrLf)

            '1項目でも入力されていたらその項目で比較をする
            .Append("Where " & vbCrLf)
            ' This fixed first predicate lets every optional condition below start with AND,
            ' whether or not earlier conditions were added.
            .Append("   (NO <> '')          " & vbCrLf)

            '名称が入力されていたら名称で比較
            If strName <> Nothing Then
                .Append(" AND " & vbCrLf)
                .Append("	名称 like @strName  " & vbCrLf)
                ' Wrapping the value in % makes LIKE match it anywhere in 名称; for example, input
                ' ABC becomes %ABC% and matches XABCY. A % or _ inside the input also acts as a
                ' wildcard.
                clsParam.AttachParameter(ArySearch, "@strName", "%" & strName & "%")
            End If

            .Append(" AND " & vbCrLf)
            .Append("  (削除フラグ = @bolDelFlg) " & vbCrLf)
            ' The delete flag is always filtered. False lists only rows whose 削除フラグ is false, and
            ' True lists only rows marked deleted, so this search cannot list both at once.
            clsParam.AttachParameter(ArySearch, "@bolDelFlg", bolDelFlg)

            '登録日（開始年）が入力されていたら登録日（開始年）以降で比較
            If strTorokubiST <> Nothing Or strTorokubiEN <> Nothing Then
                ' This single AND is written when either bound is given. Exactly one of the three
                ' branches below then adds the predicate, because together they cover start only,
                ' end only and both.
                .Append(" AND " & vbCrLf)
            End If
            If strTorokubiST <> Nothing And strTorokubiEN = Nothing Then
                ' CONVERT style 111 renders the date as yyyy/mm/dd text, which drops the time part
                ' and turns the test into a string comparison. The input must use the same
                ' zero-padded yyyy/MM/dd form; otherwise a month written 5 sorts after 12.
                .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) " & vbCrLf)
                clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)
            End If

            '登録日（終了年）が入力されていたら登録日（終了年）以前で比較
            If strTorokubiST = Nothing And strTorokubiEN <> Nothing Then
                ' With only the end bound, rows on or before that day are kept. The test is
                ' inclusive because the time of day has already been stripped.
                .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) " & vbCrLf)
                clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)
            End If

            '登録日（開始年）と登録日（終了年）が入力されていたら登録日で比較
            If strTorokubiST <> Nothing And strTorokubiEN <> Nothing Then
                ' With both bounds the range is inclusive at both ends; if the start is later than
                ' the end, no row matches.
                .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) " & vbCrLf)
                .Append("AND " & vbCrLf)
                .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) " & vbCrLf)
                clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)
                clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)
            End If

            '更新日（開始年）が入力されていたら更新日（開始年）以降で比較
            If strKoshinbiST <> Nothing Or strKoshinbiEN <> Nothing Then
                ' The 更新日 bounds follow the same pattern as 登録日: one AND, then exactly one of the
                ' three branches.
                .Append(" AND " & vbCrLf)
            End If
            If strKoshinbiST <> Nothing And strKoshinbiEN = Nothing Then
                ' A NULL 更新日 makes the comparison NULL, so such rows are dropped whenever any 更新日
                ' bound is set.
                .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinbiST) " & vbCrLf)
                clsParam.AttachParameter(ArySearch, "@strKoshinbiST", strKoshinbiST)
            End If

            '更新日（終了年）が入力されていたら更新日（終了年）以前で比較
            If strKoshinbiST = Nothing And strKoshinbiEN <> Nothing Then
                .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinbiEN) " & vbCrLf)
                clsParam.AttachParameter(ArySearch, "@strKoshinbiEN", strKoshinbiEN)
            End If

            '更新日（開始年）と更新日（終了年）が入力されていたら更新日で比較
            If strKoshinbiST <> Nothing And strKoshinbiEN <> Nothing Then
                .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinbiST) " & vbCrLf)
                .Append("AND " & vbCrLf)
                .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinbiEN) " & vbCrLf)
                clsParam.AttachParameter(ArySearch, "@strKoshinbiST", strKoshinbiST)
                clsParam.AttachParameter(ArySearch, "@strKoshinbiEN", strKoshinbiEN)
            End If

            '登録者が入力されていたら登録者で比較
            If strTorokuUser <> Nothing Then
                .Append(" AND " & vbCrLf)
                .Append("	登録ユーザ like @strTorokuUser  " & vbCrLf)
                ' Partial match on the registering user, with the same % wrapping as 名称.
                clsParam.AttachParameter(ArySearch, "@strTorokuUser", "%" & strTorokuUser & "%")
            End If

            '変更者が入力されていたら変更者で比較
            If strKoshinUser <> Nothing Then
                .Append(" AND " & vbCrLf)
                .Append("	更新ユーザ like @strKoshinUser  " & vbCrLf)
                clsParam.AttachParameter(ArySearch, "@strKoshinUser", "%" & strKoshinUser & "%")
            End If


            ' ORDER BY is appended after all the optional conditions so that it always closes the
            ' statement.
            .Append("   ORDER BY       " & vbCrLf)
            .Append("            位置    " & vbCrLf)
        End With
        Return sql.ToString
    End Function
#End Region


#Region "ユーザデータの取得"
    ''' <summary>
    ''' ユーザデータの取得
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SelectUserData(ByVal Meisyo As String) As entityMast
        Dim data As DataSet
        ' The lookup uses exact equality on 名称, not LIKE.
        Dim param As IDataParameter = CreateHasSettedParameter("@Meisyo", Meisyo)
        data = ExecuteDataset(GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), _
                              CommandType.Text, _
                              CreateUserDataSQL(), _
                              param)

        If IsNothing(data) Then Return Nothing
        If IsNothing(data.Tables(0)) Then Return Nothing
        If data.Tables(0).Rows.Count = 0 Then Return Nothing

        ' Only the first row becomes an entity. The query has no ORDER BY, so if several rows
        ' share the name, which one is used is not fixed.
        Return ConvertDataSetToEntity(data.Tables(0))
    End Function
    ''' <summary>
    ''' SQL取得
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CreateUserDataSQL() As String
        Dim sql As New StringBuilder
        With sql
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
            .Append("	dbo.表紙登録_特記事項205 " & vbCrLf)
            .Append("Where " & vbCrLf)
            .Append("	名称 = @Meisyo " & vbCrLf)
        End With

        Return sql.ToString
    End Function
#End Region

#Region "DB Entity の変換 "
    ''' <summary>
    ''' DB Entity の変換
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ConvertDataSetToEntity(ByVal dt As DataTable) As entityMast
        ' Maps the first DataRow to an entityMast and substitutes "" for NULL text columns. The
        ' column is read as "No" although the query returns NO; DataTable column lookup falls back
        ' to a case-insensitive match, so the name still resolves.
        Dim entity As New entityMast
        Dim row As DataRow

        With entity
            row = dt.Rows(0)
            .No = ConvNullToString(row.Item("No"), "")
            .Ichi = ConvNullToString(row.Item("位置"), "")
            .Meisyo = ConvNullToString(row.Item("名称"), "")
            If Not IsDBNull(row.Item("登録日")) Then
                ' The date passes through ConvDateToString with a yyyy/MM/dd pattern and back
                ' through CDate, so only the date part is meant to be kept. A NULL 登録日 leaves
                ' TorokuBi at whatever the new entity holds.
                .TorokuBi = CDate(ConvDateToString(CDate(row.Item("登録日")), "yyyy/MM/dd", CStr(Date.MinValue)))
            End If
            If Not IsDBNull(row.Item("更新日")) Then
                .KoshinBi = CDate(ConvDateToString(CDate(row.Item("更新日")), "yyyy/MM/dd", CStr(Date.MinValue)))
            End If
            ' DBNull or a value equal to "False" gives 0. Any other value, "True" included, gives
            ' 1, so an unexpected value is treated as deleted.
            If IsDBNull(row.Item("削除フラグ")) Then
                .DelFlg = 0
            Else
                Select Case row.Item("削除フラグ")
                    Case "False"
                        .DelFlg = 0
                    Case "True"
                        .DelFlg = 1
                    Case Else
                        .DelFlg = 1
                End Select
            End If
            .TorokuUser = ConvNullToString(row.Item("登録ユーザ"), "")
            .KoshinUser = ConvNullToString(row.Item("更新ユーザ"), "")
        End With

        Return entity
    End Function
#End Region

#Region "ＤＢ登録処理"
    ''' <summary>
    ''' 登録処理
    ''' </summary>
    ''' <remarks></remarks>
    Public Function Insert(ByVal entity As entityMast) As Integer
        ' Opens its own connection and a ReadCommitted transaction, delegates to the transactional
        ' overload, and commits only if that call returns without error.
        Dim cnn As IDbConnection
        Dim rtn As Integer = 0

        cnn = GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
        Dim tran As IDbTransaction = Nothing

        Try
            ' If Open throws, tran is still Nothing, so the Catch skips Rollback and only
            ' rethrows.
            cnn.Open()
            tran = cnn.BeginTransaction(IsolationLevel.ReadCommitted)


            rtn = Insert(tran, entity)


            tran.Commit()

        Catch ex As Exception
            If Not IsNothing(tran) Then
                tran.Rollback()
            End If
            ' Throw without an argument rethrows the original exception, with its stack trace,
            ' after the rollback.
            Throw
        Finally
            ' Dispose runs on both success and failure, first for the transaction and then for the
            ' connection.
            If Not IsNothing(tran) Then
                tran.Dispose()
            End If
            If Not IsNothing(cnn) Then
                cnn.Dispose()
            End If
        End Try

        ' Returns the value ExecuteNonQuery gave inside the committed transaction.
        Return rtn
    End Function
    ''' <summary>
    ''' 登録を行う
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Insert(ByVal tran As IDbTransaction, _
                                ByVal entity As entityMast) As Integer
        ' Binds seven parameters, one for each placeholder in CreateInsertSQL. NO is neither bound
        ' nor listed among the inserted columns, so the insert never sets it.
        Dim param(6) As IDataParameter
        param(0) = CreateHasSettedParameter("Ichi", entity.Ichi)
        param(1) = CreateHasSettedParameter("Name", entity.Meisyo)
        param(2) = CreateHasSettedParameter("DelFlg", entity.DelFlg)
        param(3) = CreateHasSettedParameter("TorokuBi", entity.TorokuBi)
        ' An unset KoshinBi, one equal to Nothing and therefore to its type's default, is sent as
        ' DBNull so the column stores NULL rather than that default.
        If entity.KoshinBi = Nothing Then
            param(4) = CreateHasSettedParameter("KoshinBi", DBNull.Value)
        Else
            param(4) = CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
        End If
        param(5) = CreateHasSettedParameter("TorokuUser", entity.TorokuUser)
        param(6) = CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

        ' Runs in the caller's transaction, so nothing is committed here.
        Return ExecuteNonQuery(tran, _
                               CommandType.Text, _
                               CreateInsertSQL, _
                               param)
    End Function
    ''' <summary>
    ''' SQL文を作成する
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CreateInsertSQL() As String
        Dim sql As New StringBuilder
        With sql
            ' The column list and the VALUES placeholders below line up one to one; changing one
            ' list means changing the other.
            .Append("INSERT INTO 表紙登録_特記事項205 " & vbCrLf)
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
        Return sql.ToString
    End Function
#End Region

#Region "データを削除する"
    ''' <summary>
    ''' データを削除する
    ''' </summary>
    ''' <param name="tran"></param>
    ''' <param name="entity"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Delete(ByVal tran As IDbTransaction, _
                           ByVal entity As entityMast) As Integer

        Dim param(0) As IDataParameter
        ' Deletes by NO, the same key that Update and GetName use. It runs only inside the
        ' caller's transaction.
        param(0) = CreateHasSettedParameter("@No", entity.No)
        Return ExecuteNonQuery(tran, _
                               CommandType.Text, _
                               CreateDeleteSQL(), _
                               param)
    End Function
    ''' <summary>
    ''' SQL取得
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CreateDeleteSQL() As String
        Dim sql As New StringBuilder
        With sql
            .Append("DELETE FROM 表紙登録_特記事項205 " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	NO = @No " & vbCrLf)
        End With
        Return sql.ToString
    End Function


    ''' <summary>
    ''' データを削除する
    ''' </summary>
    ''' <param name="tran"></param>
    ''' <param name="entity"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Delete2(ByVal tran As IDbTransaction, _
                           ByVal entity As entityMast) As Integer

        Dim param(0) As IDataParameter
        ' Deletes by 位置 instead of NO, so every row that shares that position is removed, not just
        ' one.
        param(0) = CreateHasSettedParameter("@Ichi", entity.Ichi)
        Return ExecuteNonQuery(tran, _
                               CommandType.Text, _
                               CreateDeleteSQL2(), _
                               param)
    End Function
    ''' <summary>
    ''' SQL取得
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CreateDeleteSQL2() As String
        Dim sql As New StringBuilder
        With sql
            .Append("DELETE FROM 表紙登録_特記事項205 " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	位置 = @Ichi " & vbCrLf)
        End With
        Return sql.ToString
    End Function
#End Region

#Region "更新する"
    ''' <summary>
    ''' 更新する
    ''' </summary>
    ''' <param name="entity"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Update(ByVal entity As entityMast) As Integer
        Dim cnn As IDbConnection
        Dim rtn As Integer = 0

        ' Uses the same connection, transaction and cleanup pattern as the Insert wrapper.
        cnn = GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
        Dim tran As IDbTransaction = Nothing

        Try
            cnn.Open()
            tran = cnn.BeginTransaction(IsolationLevel.ReadCommitted)


            rtn = Update(tran, entity)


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
            If Not IsNothing(cnn) Then
                cnn.Dispose()
            End If
        End Try

        Return rtn
    End Function

    ''' <summary>
    ''' 更新する
    ''' </summary>
    ''' <param name="tran"></param>
    ''' <param name="entity"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Update(ByVal tran As IDbTransaction, ByVal entity As entityMast) As Integer
        ' KoshinBi gets the same Nothing-to-DBNull handling as in Insert.
        Dim param(5) As IDataParameter
        param(0) = CreateHasSettedParameter("No", entity.No)
        param(1) = CreateHasSettedParameter("Ichi", entity.Ichi)
        param(2) = CreateHasSettedParameter("Name", entity.Meisyo)
        param(3) = CreateHasSettedParameter("DelFlg", entity.DelFlg)
        If entity.KoshinBi = Nothing Then
            param(4) = CreateHasSettedParameter("KoshinBi", DBNull.Value)
        Else
            param(4) = CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
        End If
        param(5) = CreateHasSettedParameter("KoshinUser", entity.KoshinUser)
        Return ExecuteNonQuery(tran, _
                               CommandType.Text, _
                               CreateUpdateSQL(), _
                               param)
    End Function
    ''' <summary>
    ''' SQL取得
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CreateUpdateSQL() As String
        Dim sql As New StringBuilder
        With sql
            ' 登録日 and 登録ユーザ are not in the SET list, so an update keeps the original registration
            ' data.
            .Append("UPDATE 表紙登録_特記事項205           " & vbCrLf)

            .Append("SET " & vbCrLf)
            .Append("	位置          = @Ichi,            " & vbCrLf)
            .Append("	名称          = @Name,          " & vbCrLf)
            .Append("	削除フラグ    = @DelFlg,        " & vbCrLf)
            .Append("	更新日        = @KoshinBi,      " & vbCrLf)
            .Append("	更新ユーザ    = @KoshinUser     " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            ' Matches by NO. If no row has that NO, the update affects nothing and raises no
            ' error.
            .Append("	NO     = @No                   " & vbCrLf)


        End With
        Return sql.ToString
    End Function
#End Region


#Region "  Noを取得する"
    ''' <summary>
    ''' Noを取得する
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetName(ByVal No As String) As String
        ' Despite its name, this returns NO itself: the matching NO when a row exists and "" when
        ' none does, so callers can use it as an existence check.
        Dim param(0) As IDataParameter
        param(0) = CreateHasSettedParameter("@No", No)

        Dim cnt As String
        Dim result As Object
        result = ExecuteScalar(GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), CommandType.Text, CreateGetNameSQL(), param)
        ' A missing or NULL scalar result becomes "" through ConvNullToString.
        cnt = ConvNullToString(result, "")
        Return cnt
    End Function
    ''' <summary>
    ''' SQL取得
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CreateGetNameSQL() As String
        Dim sql As New StringBuilder
        With sql
            ' Selecting NO by NO returns the same value, so only whether a row exists carries
            ' information.
            .Append("SELECT NO FROM 表紙登録_特記事項205 " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	NO = @No " & vbCrLf)
        End With
        Return sql.ToString

    End Function
#End Region

End Class
End Namespace
