' Reads and writes rows of the 表紙登録_特記事項201 table on a SQL Server connection from
' Helper.GetConnection. Each public method pairs with a private builder that returns its SQL text,
' and the values travel separately as parameters. The read methods return a DataTable or an
' entityMast, or Nothing when no row comes back. Insert and Update each have two overloads: the
' entity-only one opens its own connection and transaction and calls the transaction overload,
' which callers can also use to group several writes. Delete and Delete2 only accept a
' transaction, so the caller must open it, commit it and roll it back.
Imports System.Text
Imports MelleRa.DBA
Imports MelleRa
Imports SytaVan.Entity
Imports EvmeFen

Namespace DBA
Public Class dbaHyoshiToroku_TokkiJikou201
    Inherits DataAccessBase

    '2013/02/18
#Region "SelectListData"

    ''' <summary>
    ''' データベースより表紙登録_特記事項情報を取得する
    ''' </summary>
    ''' <returns>表紙登録_特記事項Table</returns>
    ''' <remarks></remarks>
    Public Function SelectListData() As DataTable

        ' Reads every row and every column of the table, ordered by 位置, using a query with no
        ' parameters.
        Dim ds As DataSet
        ' データセットの作成
        ds = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), _
                CommandType.Text, _
                CreateListDataSQL())

        ' A missing dataset and a result with zero rows both end in Nothing, so callers must treat
        ' Nothing as "no rows" and cannot tell the two cases apart.
        If Not IsNothing(ds) Then
            If Not IsNothing(ds.Tables(0)) Then
                If ds.Tables(0).Rows.Count <> 0 Then
                    Return ds.Tables(0)
                End If
            End If
        End If

        Return Nothing

    End Function

    ''' <summary>
    ''' 表紙登録_特記事項検索用SQL接続メソッド
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CreateListDataSQL() As String

        '返却値(SQL文)
        Dim strSQL As StringBuilder = New StringBuilder()

        ' Select * returns the columns in the table's own order and includes any column added
        ' later, unlike the explicit column lists in the other queries.
        With strSQL
            .Append("Select " & vbCrLf)
            .Append("	*    " & vbCrLf)
            .Append("From " & vbCrLf)
            .Append("	表紙登録_特記事項201 " & vbCrLf)
            .Append("Order By " & vbCrLf)
            .Append("	位置 " & vbCrLf)

        End With

        Return strSQL.ToString

    End Function


#End Region

#Region "SelectListData2"
    '2012/11/16
    ''' <summary>
    ''' データベースより情報を取得する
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

        'パラメータ
        Dim prams() As IDataParameter = Nothing

        'パラメータセット
        Dim clsParam As New ParamController()

        '可変パラメータ
        Dim ArySearch As New ArrayList

        ' The SQL text is built before any parameter exists, because CreateListDataSQL2 fills
        ' ArySearch with the name/value pairs that match the placeholders it writes.
        Dim ds As DataSet
        '発行SQL文を取得
        Dim strSQL As String = CreateListDataSQL2(strName, bolDelFlg, strTorokubiST, strTorokubiEN, strKoshinbiST, strKoshinbiEN, strTorokuUser, strKoshinUser, ArySearch, clsParam)

        ' prams starts as a one-element array, and ConvArrayToParam then turns the pairs gathered
        ' in ArySearch into the parameters used for the query below.
        ReDim prams(0)
        clsParam.ConvArrayToParam(ArySearch, prams)
        ' データセットの作成
        ds = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), _
        CommandType.Text, strSQL, prams)

        ' As in SelectListData, Nothing stands for both no dataset and no matching rows.
        If Not IsNothing(ds) Then
            If Not IsNothing(ds.Tables(0)) Then
                If ds.Tables(0).Rows.Count <> 0 Then
                    Return ds.Tables(0)
                End If
            End If
        End If

        Return Nothing

    End Function

    ''' <summary>
    ''' 表紙登録マスタ検索用SQL接続メソッド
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


        '返却値(SQL文)
        Dim strSQL As StringBuilder = New StringBuilder()

        ' Builds the search query and registers each parameter only when its placeholder is
        ' written, so the SQL text and ArySearch always match one for one.
        With strSQL
            .Append("Select          " & vbCrLf)
            .Append("	NO,          " & vbCrLf)
            .Append("	位置,          " & vbCrLf)
            '----------------------------------------------
            .Append("	名称,        " & vbCrLf)
            '----------------------------------------------
            .Append("	削除フラグ,  " & vbCrLf)
            .Append("	登録日,      " & vbCrLf)
            .Append("	登録ユーザ,  " & vbCrLf)
            .Append("	更新日,      " & vbCrLf)
            .Append("	更新ユーザ   " & vbCrLf)

            .Append("From " & vbCrLf)
            .Append("	表紙登録_特記事項201 " & vbCrLf)

            '------------------------------------------------------------------------------------------
            '検索条件
            '------------------------------------------------------------------------------------------
            .Append("Where " & vbCrLf)
            ' This condition is always present, so every optional filter below can begin with "
            ' AND " no matter which filters the caller supplied.
            .Append("   (NO <> '')          " & vbCrLf)

            '------------------------------------------------------------------------------------------
            '品名
            '------------------------------------------------------------------------------------------
            If strName <> Nothing Then
                ' In VB a string compared with Nothing counts as empty, so both Nothing and ""
                ' skip this filter.
                .Append(" AND " & vbCrLf)
                .Append("	名称 like @strName  " & vbCrLf)
                ' Wrapping the value in % makes a contains-match: a strName of "abc" becomes
                ' "%abc%" and matches any 名称 with abc anywhere in it.
                clsParam.AttachParameter(ArySearch, "@strName", "%" & strName & "%")
            End If

            '------------------------------------------------------------------------------------------
            '削除フラグ
            '------------------------------------------------------------------------------------------
            .Append(" AND " & vbCrLf)
            ' The delete flag is never optional: a search returns only deleted rows or only live
            ' rows, never both together.
            .Append("  (削除フラグ = @bolDelFlg) " & vbCrLf)

            ' The Boolean is passed as is, so @bolDelFlg takes True or False and is compared
            ' directly with the 削除フラグ column.
            clsParam.AttachParameter(ArySearch, "@bolDelFlg", bolDelFlg)

            '------------------------------------------------------------------------------------------
            '登録日
            '------------------------------------------------------------------------------------------
            If (strTorokubiST <> Nothing) Or (strTorokubiEN <> Nothing) Then
                ' Only one of the three branches below can run. Each one writes its own condition
                ' and attaches only the parameters that condition names.
                .Append(" AND " & vbCrLf)

                '開始日付が入力されており，終了日付が入力されていない場合
                If (strTorokubiST <> Nothing) And (strTorokubiEN = Nothing) Then
                    ' CONVERT style 111 turns 登録日 into yyyy/mm/dd text, so the comparison is
                    ' between strings. Inputs must use the same zero-padded form. For example,
                    ' "2013/02/05" sorts correctly against stored dates, but "2013/2/5" does not.
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)
                End If

                '開始日付が入力されておらず，終了日付が入力されている場合
                If (strTorokubiST = Nothing) And (strTorokubiEN <> Nothing) Then
                    ' Because only the date part is compared, the end date includes the whole day:
                    ' a row stamped 2013/02/18 15:00 becomes "2013/02/18" and passes <=
                    ' "2013/02/18".
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)
                End If

                '開始日付、終了日付がどちらも入力されている場合
                If (strTorokubiST <> Nothing) And (strTorokubiEN <> Nothing) Then
                    ' With both dates given, the range is inclusive at both ends, and each
                    ' parameter is attached exactly once.
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) " & vbCrLf)
                    .Append("AND " & vbCrLf)
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)
                    clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)
                End If

            End If

            '------------------------------------------------------------------------------------------
            '更新日
            '------------------------------------------------------------------------------------------
            If (strKoshinbiST <> Nothing) Or (strKoshinbiEN <> Nothing) Then
                ' Same three-way choice as for 登録日, applied to 更新日 with its own parameter names.
                .Append(" AND " & vbCrLf)

                '開始日付が入力されており，終了日付が入力されていない場合
                If (strKoshinbiST <> Nothing) And (strKoshinbiEN = Nothing) Then
                    ' The same yyyy/mm/dd text comparison as above, so strKoshinbiST must be
                    ' zero-padded in the same way.
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinbiST) " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strKoshinbiST", strKoshinbiST)
                End If

                '開始日付が入力されておらず，終了日付が入力されている場合
                If (strKoshinbiST = Nothing) And (strKoshinbiEN <> Nothing) Then
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinbiEN) " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strKoshinbiEN", strKoshinbiEN)
                End If

                '開始日付、終了日付がどちらも入力されている場合
                If (strKoshinbiST <> Nothing) And (strKoshinbiEN <> Nothing) Then
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinbiST) " & vbCrLf)
                    .Append("AND " & vbCrLf)
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinbiEN) " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strKoshinbiST", strKoshinbiST)
                    clsParam.AttachParameter(ArySearch, "@strKoshinbiEN", strKoshinbiEN)
                End If

            End If

            '------------------------------------------------------------------------------------------
            '登録ユーザ
            '------------------------------------------------------------------------------------------
            If strTorokuUser <> Nothing Then
                ' The registering user is matched as a contains-match, so a part of the user value
                ' is enough.
                .Append(" AND " & vbCrLf)
                .Append("	登録ユーザ like @strTorokuUser  " & vbCrLf)
                clsParam.AttachParameter(ArySearch, "@strTorokuUser", "%" & strTorokuUser & "%")
            End If

            '------------------------------------------------------------------------------------------
            '更新ユーザ
            '------------------------------------------------------------------------------------------
            If strKoshinUser <> Nothing Then
                ' The updating user is matched in the same way as the registering user.
                .Append(" AND " & vbCrLf)
                .Append("	更新ユーザ like @strKoshinUser  " & vbCrLf)
                clsParam.AttachParameter(ArySearch, "@strKoshinUser", "%" & strKoshinUser & "%")
            End If

            ' ORDER BY comes after all the optional conditions, so it always closes the WHERE
            ' clause no matter which filters were added.
            .Append("   ORDER BY       " & vbCrLf)
            .Append("            位置    " & vbCrLf)

        End With

        Return strSQL.ToString

    End Function

#End Region

#Region "SelectUserData"

    '---MEMO 2012/11/10------------------
    '---2ヶ所で使用する可能性あり---------
    '------------------------------------
    ''' <summary>
    ''' 名称をキーに表紙登録_特記事項情報を取得する(ユニーク)
    ''' </summary>
    ''' <returns>マスタEntity</returns>
    ''' <remarks></remarks>
    Public Function SelectUserData(ByVal Meisyo As String) As entityMast

        ' パラメータの設定
        Dim [paramArray](0) As IDataParameter
        ' Only one parameter is needed, because the query matches on 名称 alone.
        [paramArray](0) = Helper.CreateHasSettedParameter("@Meisyo", Meisyo)

        ' データセットの作成
        Dim ds As DataSet = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), _
                                    CommandType.Text, _
                                    CreateUserDataSQL(), _
                                    [paramArray])

        ' Nothing means no row has this 名称. Otherwise only the first row is turned into an entity.
        If Not IsNothing(ds) Then
            If Not IsNothing(ds.Tables(0)) Then
                If ds.Tables(0).Rows.Count <> 0 Then
                    Return ConvertDataSetToEntity(ds.Tables(0))
                End If
            End If
        End If

        Return Nothing

    End Function

    ' 2013.02/18
    ''' <summary>
    ''' 名称にて情報を取得するSQLを作成する
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CreateUserDataSQL() As String

        '返却値(SQL文)
        Dim strSQL As StringBuilder = New StringBuilder()

        With strSQL
            '-------------------------------------------------
            .Append("Select           " & vbCrLf)
            '-------------------------------------------------
            .Append("	NO,           " & vbCrLf)
            .Append("	位置,           " & vbCrLf)
            '------------------------------------------------
            .Append("	名称,         " & vbCrLf)
            '------------------------------------------------
            .Append("	削除フラグ,   " & vbCrLf)
            .Append("	登録日,       " & vbCrLf)
            .Append("	登録ユーザ,   " & vbCrLf)
            .Append("	更新日,       " & vbCrLf)
            .Append("	更新ユーザ    " & vbCrLf)
            .Append("From " & vbCrLf)
            .Append("	dbo.表紙登録_特記事項201 " & vbCrLf)

            '-------------------------------------------------
            .Append("Where " & vbCrLf)
            ' This is an exact match, unlike the %-wrapped contains-match used by SelectListData2.
            .Append("	名称 = @Meisyo " & vbCrLf)
            '-------------------------------------------------

        End With

        Return strSQL.ToString

    End Function

    '2013.02/18
    ''' <summary>
    ''' データセットのデータをエンティティへ移し変える
    ''' </summary>
    ''' <param name="dt">データセット</param>
    ''' <returns>マスタEntity</returns>
    ''' <remarks></remarks>
    Private Function ConvertDataSetToEntity(ByVal dt As DataTable) As entityMast
        ' Copies one DataRow into a new entityMast, turning database nulls into defaults field by
        ' field.
        Dim userEntity As New entityMast
        Dim drw As DataRow

        With userEntity
            ' Only row 0 is read, and any further rows are ignored. The caller must make sure at
            ' least one row exists, which SelectUserData checks before calling.
            drw = dt.Rows(0)
            ' マスタの設定
            .No = Converter.ConvNullToString(drw.Item("No"), "")
            .Ichi = Converter.ConvNullToString(drw.Item("位置"), "")
            '---------------------------------------------------
            .Meisyo = Converter.ConvNullToString(drw.Item("名称"), "")
            '----------------------------------------------------
            If Not IsDBNull(drw.Item("登録日")) Then
                ' The date goes through "yyyy/MM/dd" text and back to a date, so the time of day
                ' is dropped: 2013/02/18 15:30 becomes 2013/02/18 00:00. When the column is
                ' DBNull, TorokuBi keeps the value the new entity started with.
                .TorokuBi = CDate(Converter.ConvDateToString(CDate(drw.Item("登録日")), "yyyy/MM/dd", CStr(DateTime.MinValue)))
            End If
            If Not IsDBNull(drw.Item("更新日")) Then
                ' 更新日 gets the same date-only handling, and KoshinBi is left untouched when the
                ' column is DBNull.
                .KoshinBi = CDate(Converter.ConvDateToString(CDate(drw.Item("更新日")), "yyyy/MM/dd", CStr(DateTime.MinValue)))
            End If

            '------------------------------------------------------------------
            '削除フラグ
            If IsDBNull(drw.Item("削除フラグ")) = True Then
                ' DBNull and a value matching "False" both give 0. "True" and every other value
                ' give 1, so 0 results only from null or a false flag.
                .DelFlg = 0
            Else
                Select Case drw.Item("削除フラグ")
                    Case "False"
                        .DelFlg = 0
                    Case "True"
                        .DelFlg = 1
                    Case Else
                        .DelFlg = 1
                End Select
            End If
            '------------------------------------------------------------------
            .TorokuUser = Converter.ConvNullToString(drw.Item("登録ユーザ"), "")
            ' Text columns that are null become "" through the fallback passed to
            ' ConvNullToString, so the string properties are filled on every path.
            .KoshinUser = Converter.ConvNullToString(drw.Item("更新ユーザ"), "")
        End With

        Return userEntity

    End Function
#End Region

#Region "Insert"

    ''' <summary>
    ''' データベースへ表紙登録を登録する
    ''' </summary>
    ''' <param name="entity">estimateEntity</param>
    ''' <returns>登録結果</returns>
    ''' <remarks></remarks>
    Public Function Insert(ByVal entity As entityMast) As Integer
        ' Runs one insert in a transaction that this method owns. The row count comes from the
        ' transaction overload.
        Dim intResult As Integer = 0
        Dim conn As IDbConnection
        ' The connection is created here but opened inside Try, so a failed Open still reaches the
        ' Finally block that disposes it.
        conn = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
        Dim tran As IDbTransaction = Nothing
        Try
            ' トランザクション開始
            conn.Open()
            ' ReadCommitted is stated explicitly here and in Update, so both overloads open their
            ' transactions the same way.
            tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)

            ' 登録SQL実行
            intResult = Insert(tran, entity)

            ' コミット
            tran.Commit()

        Catch ex As Exception
            ' tran is still Nothing if Open or BeginTransaction threw, so rollback runs only when
            ' a transaction really exists. Throw then re-raises the original exception to the
            ' caller.
            If Not IsNothing(tran) Then
                tran.Rollback()
            End If
            Throw
        Finally
            ' Disposal runs after a commit and after a rollback alike, so neither the transaction
            ' nor the connection is left open on any path.
            If Not IsNothing(tran) Then
                tran.Dispose()
            End If
            If Not IsNothing(conn) Then
                conn.Dispose()
            End If
        End Try

        Return intResult
    End Function

    ' 2013/02/18
    Public Function Insert(ByVal tran As IDbTransaction, _
                           ByVal entity As entityMast) As Integer

        ' Seven parameters, indexes 0 to 6, one for each placeholder in CreateInsertSQL. NO is not
        ' among the inserted columns.
        Dim [paramArray](6) As IDataParameter
        [paramArray](0) = Helper.CreateHasSettedParameter("Ichi", entity.Ichi)
        [paramArray](1) = Helper.CreateHasSettedParameter("Name", entity.Meisyo)
        [paramArray](2) = Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg)
        [paramArray](3) = Helper.CreateHasSettedParameter("TorokuBi", entity.TorokuBi)
        ' DateTime.MinValue, which is also the default for a Date that was never assigned, marks a
        ' missing 更新日, so NULL is stored instead. A new entity whose KoshinBi was never set
        ' therefore gets a NULL 更新日. TorokuBi is passed without this check.
        If entity.KoshinBi = DateTime.MinValue Then
            [paramArray](4) = Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
        Else
            [paramArray](4) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
        End If
        [paramArray](5) = Helper.CreateHasSettedParameter("TorokuUser", entity.TorokuUser)
        [paramArray](6) = Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

        ' The statement runs inside the caller's transaction, so nothing is committed here. The
        ' return value is the affected row count that ExecuteNonQuery reports.
        Dim intResult As Integer = Helper.ExecuteNonQuery(tran, CommandType.Text, CreateInsertSQL(), [paramArray])
        Return intResult

    End Function

    ''' <summary>
    ''' マスターを登録する登録文を生成
    ''' </summary>
    ''' <returns>登録SQL文</returns>
    ''' <remarks></remarks>
    Private Function CreateInsertSQL() As String
        '返却値
        Dim strSQL As New StringBuilder

        With strSQL
            ' The column list and the VALUES list must stay in the same order and the same length.
            ' Adding a column means changing both lists and the size of the parameter array in
            ' Insert.
            .Append("INSERT INTO 表紙登録_特記事項201 " & vbCrLf)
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

        Return strSQL.ToString()

    End Function

#End Region

#Region "Delete"

    ''' <summary>
    ''' マスターを削除する
    ''' </summary>
    ''' <param name="entity"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Delete(ByVal tran As IDbTransaction, _
                           ByVal entity As entityMast) As Integer

        ' パラメータの設定
        Dim [paramArray](0) As IDataParameter
        ' Deletes by NO inside the caller's transaction and does not commit, so the delete is only
        ' lasting once the caller commits.
        [paramArray](0) = Helper.CreateHasSettedParameter("@No", entity.No)
        Dim intResult As Integer = Helper.ExecuteNonQuery(tran, _
                                                          CommandType.Text, _
                                                          CreateDeleteSQL(), _
                                                          [paramArray])
        ' Returns the affected row count, which is 0 when no row has this NO.
        Return intResult

    End Function
    ' 2013/02/18
    Private Function CreateDeleteSQL() As String

        Dim strSQL As New StringBuilder

        With strSQL

            ' A DELETE statement, so rows matched by NO are physically removed instead of being
            ' marked with 削除フラグ.
            .Append("DELETE FROM 表紙登録_特記事項201 " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	NO = @No " & vbCrLf)
        End With
        Return strSQL.ToString()

    End Function

    '----MEMO 2013/02/18 位置キーで削除するときに使用する可能性あり

    ''' <summary>
    ''' マスターを削除する
    ''' </summary>
    ''' <param name="entity"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Delete2(ByVal tran As IDbTransaction, _
                           ByVal entity As entityMast) As Integer

        ' パラメータの設定
        Dim [paramArray](0) As IDataParameter
        ' Deletes by 位置 instead of NO. Every row sharing that 位置 is removed, so the returned count
        ' can be greater than 1.
        [paramArray](0) = Helper.CreateHasSettedParameter("@Ichi", entity.Ichi)
        Dim intResult As Integer = Helper.ExecuteNonQuery(tran, _
                                                          CommandType.Text, _
                                                          CreateDeleteSQL2(), _
                                                          [paramArray])
        Return intResult

    End Function

    ' 2013/02/18
    Private Function CreateDeleteSQL2() As String

        Dim strSQL As New StringBuilder

        With strSQL

            .Append("DELETE FROM 表紙登録_特記事項201 " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            ' The WHERE clause matches only 位置, with no condition on NO or 削除フラグ.
            .Append("	位置 = @Ichi " & vbCrLf)
        End With

        Return strSQL.ToString()

    End Function
#End Region

#Region "Update"
    ''' <summary>
    ''' マスターを更新する
    ''' </summary>
    ''' <param name="entity"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Update(ByVal entity As entityMast) As Integer
        ' Same ownership pattern as the single-argument Insert: open, begin, delegate, commit or
        ' roll back, then dispose in Finally.
        Dim intResult As Integer = 0
        Dim conn As IDbConnection
        conn = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
        Dim tran As IDbTransaction = Nothing
        Try
            ' トランザクション開始
            conn.Open()
            ' The update runs in its own ReadCommitted transaction, so a failure rolls it back
            ' before the exception is re-raised.
            tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)

            ' 更新SQL実行
            intResult = Update(tran, entity)

            ' コミット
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
            If Not IsNothing(conn) Then
                conn.Dispose()
            End If
        End Try

        Return intResult
    End Function

    'MEMO 2013/02/18

    ''' <summary>
    ''' 表紙登録更新を発行する
    ''' </summary>
    ''' <param name="tran"></param>
    ''' <param name="entity"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Update(ByVal tran As IDbTransaction, _
                           ByVal entity As entityMast) As Integer

        ' パラメータの設定
        Dim [paramArray](5) As IDataParameter
        ' Six parameters. 登録日 and 登録ユーザ are not sent, so an update keeps the values the row was
        ' registered with.
        [paramArray](0) = Helper.CreateHasSettedParameter("No", entity.No)
        [paramArray](1) = Helper.CreateHasSettedParameter("Ichi", entity.Ichi)
        '---------------------------------------------------------
        [paramArray](2) = Helper.CreateHasSettedParameter("Name", entity.Meisyo)
        '------------------------------------------------------------
        [paramArray](3) = Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg)
        ' As in Insert, an unset KoshinBi (DateTime.MinValue) writes NULL to 更新日 instead of the
        ' minimum date.
        If entity.KoshinBi = DateTime.MinValue Then
            [paramArray](4) = Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
        Else
            [paramArray](4) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
        End If
        [paramArray](5) = Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

        ' The statement runs inside the caller's transaction, so nothing is committed here.
        Dim intResult As Integer = Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL(), [paramArray])
        Return intResult

    End Function

    '2013/02/18
    ''' <summary>
    ''' マスター更新SQLを生成
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CreateUpdateSQL() As String
        Dim strSQL As New StringBuilder
        With strSQL
            ' SET lists every editable column. Any column left out of this list keeps its stored
            ' value.
            .Append("UPDATE 表紙登録_特記事項201           " & vbCrLf)
            .Append("SET " & vbCrLf)
            .Append("	位置          = @Ichi,            " & vbCrLf)
            '-----------------------------------------------------------------------------
            .Append("	名称          = @Name,          " & vbCrLf)
            '-----------------------------------------------------------------------------
            .Append("	削除フラグ    = @DelFlg,        " & vbCrLf)
            .Append("	更新日        = @KoshinBi,      " & vbCrLf)
            .Append("	更新ユーザ    = @KoshinUser     " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            ' NO picks out the row, so a NO with no match updates nothing and returns 0.
            .Append("	NO     = @No                   " & vbCrLf)
        End With
        Return strSQL.ToString

    End Function
#End Region

#Region "GetName"
    ' 2013.02/18
    ''' <summary>
    ''' 重複確認
    ''' </summary>
    ''' <param name="No"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetName(ByVal No As String) As String
        ' Looks up a NO and returns that same NO when it exists. The scalar result goes through
        ' ConvNullToString with "" as the fallback, so callers can compare the result with "" to
        ' test for existence.
        Dim strResult As String
        ' パラメータの設定
        Dim [paramArray](0) As IDataParameter
        [paramArray](0) = Helper.CreateHasSettedParameter("@No", No)

        strResult = Converter.ConvNullToString(Helper.ExecuteScalar(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), _
                                                                CommandType.Text, _
                                                                CreateGetNameSQL(), _
                                                                [paramArray]), "")
        Return strResult

    End Function

    '2013/02/18
    ''' <summary>
    ''' 登録確認SQLを生成
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CreateGetNameSQL() As String
        Dim strSQL As StringBuilder = New StringBuilder()

        With strSQL
            ' Selects NO itself: the query only confirms that the key exists and reads no other
            ' column.
            .Append("SELECT NO FROM 表紙登録_特記事項201 " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	NO = @No " & vbCrLf)
        End With

        Return strSQL.ToString

    End Function

#End Region

End Class
End Namespace
