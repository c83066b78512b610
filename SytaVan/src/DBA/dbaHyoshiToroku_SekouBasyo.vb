' Reads and writes rows of the 表紙登録_施工場所 table over a SQL Server connection from
' Helper.GetConnection. Each public method pairs with a private builder that returns the SQL text;
' the public method then attaches parameters and runs that text through Helper. The filtered
' search builds its WHERE clause and its parameter list in the same call, so the list given to
' ParamController must come from that call. Insert and Update each have one overload that opens
' its own connection and transaction and one that joins a caller's transaction; Delete and Delete2
' exist only in the caller-transaction form. Single-row reads are copied into entityMast by
' ConvertDataSetToEntity.
Imports System.Text
Imports MelleRa.DBA
Imports MelleRa
Imports EvmeFen
Imports SytaVan.Entity

Namespace DBA
''' <summary>
''' No fields are declared, so the class holds no state between calls: every call builds its own
''' SQL, parameters and connection.
''' </summary>
Public Class dbaHyoshiToroku_SekouBasyo
    Inherits DataAccessBase

    ''' <summary>施工場所の一覧を取得する</summary>
    ''' <returns>施工場所データを格納したDataTable</returns>
    Public Function SelectListData() As DataTable
        'DB接続･データセットの受け取り
        Dim ds As DataSet = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), _
                                                      CommandType.Text, CreateListDataSQL)

        ' データの有無判定
        If IsNothing(ds) OrElse IsNothing(ds.Tables(0)) OrElse ds.Tables(0).Rows.Count = 0 Then
            ' No rows gives Nothing rather than an empty table, so callers must test for Nothing
            ' before binding or iterating.
            Return Nothing
        End If

        Return ds.Tables(0)
    End Function

    ''' <summary>一覧を取得するSQL文を構築する</summary>
    ''' <returns>SQL文</returns>
    Private Function CreateListDataSQL() As String
        ' Returns every column of every row, deleted or not, ordered by 位置. There is no WHERE
        ' clause, unlike the filtered search.
        Dim sql As New StringBuilder

        With sql
            .Append("Select " & vbCrLf)
            .Append("	*    " & vbCrLf)
            .Append("From " & vbCrLf)
            .Append("	表紙登録_施工場所 " & vbCrLf)
            .Append("Order By " & vbCrLf)
            .Append("	位置 " & vbCrLf)
        End With

        Return sql.ToString

    End Function


    ''' <summary>検索条件に合う施工場所の一覧を取得する</summary>
    ''' <returns>施工場所データを格納したDataTable</returns>
    Public Function SelectListData2( _
                                     ByVal strName As String, _
                                     ByVal bolDelFlg As Boolean, _
                                     ByVal strTorokubiST As String, _
                                     ByVal strTorokubiEN As String, _
                                     ByVal strKoshinbiST As String, _
                                     ByVal strKoshinbiEN As String, _
                                     ByVal strTorokuUser As String, _
                                     ByVal strKoshinUser As String _
                                     ) As DataTable

        'パラメータの定義
        Dim ArySearch As New ArrayList   'パラメータ格納用配列
        Dim cls As New MelleRa.ParamController    'パラメータコレクションクラス

        'DB接続･データセットの受け取り
        Dim ParamValues(0) As IDataParameter
        ' The builder returns the SQL and also fills ArySearch through cls, so it must run before
        ' ConvArrayToParam. The placeholders in the text match the entries in the list only
        ' because both come from this one call.
        Dim strSQLstatment As String = CreateListDataSQL2( _
                                                           strName, _
                                                           bolDelFlg, _
                                                           strTorokubiST, _
                                                           strTorokubiEN, _
                                                           strKoshinbiST, _
                                                           strKoshinbiEN, _
                                                           strTorokuUser, _
                                                           strKoshinUser, _
                                                           ArySearch, cls)
        ' ParamValues starts as a one-slot array and is passed to ConvArrayToParam together with
        ' the collected list before the query runs.
        cls.ConvArrayToParam(ArySearch, ParamValues)


        Dim ds As DataSet = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), _
                                                      CommandType.Text, strSQLstatment, ParamValues)

        ' データの有無判定
        If IsNothing(ds) OrElse IsNothing(ds.Tables(0)) OrElse ds.Tables(0).Rows.Count = 0 Then
            ' Same empty-result rule as SelectListData: no match gives Nothing.
            Return Nothing
        End If

        Return ds.Tables(0)
    End Function

    ''' <summary>検索条件付きで一覧を取得するSQL文を構築する</summary>
    ''' <returns>SQL文</returns>
    Private Function CreateListDataSQL2( _
                                         ByVal strName As String, _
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
        .Append("	表紙登録_施工場所 " & vbCrLf)
        .Append("Where " & vbCrLf)
        ' NO <> '' gives the clause a fixed first condition. Every optional filter below can
        ' therefore begin with AND without checking whether it comes first.
        .Append("   (NO <> '')          " & vbCrLf)

        ' VB string comparison treats Nothing as an empty string, so both Nothing and "" skip the
        ' name filter. The value is wrapped for a contains match; for example "ab" becomes "%ab%".
        ' Any % or _ in the input keeps its LIKE meaning.
        If strName <> Nothing Then
            .Append(" AND " & vbCrLf)
            .Append("	名称 like @strName  " & vbCrLf)
            clsParam.AttachParameter(ArySearch, "@strName", "%" & strName & "%")
        End If
        ' The deletion-flag condition is added in every case, so a search returns only flagged
        ' rows or only unflagged rows, never both.
        .Append(" AND " & vbCrLf)
        .Append("  (削除フラグ = @bolDelFlg) " & vbCrLf)
        clsParam.AttachParameter(ArySearch, "@bolDelFlg", bolDelFlg)
        '登録日（開始日）登録日（終了日）どちらかあれば実行する
        If (strTorokubiST <> Nothing) Or (strTorokubiEN <> Nothing) Then
            .Append(" AND " & vbCrLf)

            '登録日（開始日）に入力がある場合
            If (strTorokubiST <> Nothing) And (strTorokubiEN = Nothing) Then
                ' Style 111 renders the date as yyyy/mm/dd text, and SUBSTRING keeps all ten
                ' characters. The time is dropped and the test becomes a string comparison. The
                ' parameter must use the same zero-padded form to order correctly: a month written
                ' as 3 instead of 03 sorts after 10, 11 and 12.
                .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) " & vbCrLf)
                clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)
            End If

            '登録日（終了日）に入力がある場合
            If (strTorokubiST = Nothing) And (strTorokubiEN <> Nothing) Then
                .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) " & vbCrLf)
                clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)
            End If

            '登録日（開始日）と登録日（終了日）両方に入力がある場合
            If (strTorokubiST <> Nothing) And (strTorokubiEN <> Nothing) Then
                ' Both bounds are inclusive, so a start and an end on the same day return that
                ' day's rows whatever their time.
                .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) " & vbCrLf)
                .Append("AND " & vbCrLf)
                .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) " & vbCrLf)
                clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)
                clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)
            End If
        End If

        '更新日（開始日）更新日（終了日）どちらかあれば実行する
        If (strKoshinbiST <> Nothing) Or (strKoshinbiEN <> Nothing) Then
            ' Same three-way pattern as the registration date, applied to 更新日. Rows whose 更新日 is
            ' NULL never satisfy either bound, so any update-date filter excludes them.
            .Append(" AND " & vbCrLf)

            '更新日（開始日）に入力がある場合
            If (strKoshinbiST <> Nothing) And (strKoshinbiEN = Nothing) Then
                .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinbiST) " & vbCrLf)
                clsParam.AttachParameter(ArySearch, "@strKoshinbiST", strKoshinbiST)
            End If

            '更新日（終了日）に入力がある場合
            If (strKoshinbiST = Nothing) And (strKoshinbiEN <> Nothing) Then
                .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinbiEN) " & vbCrLf)
                clsParam.AttachParameter(ArySearch, "@strKoshinbiEN", strKoshinbiEN)
            End If

            '更新日（開始日）と更新日（終了日）両方に入力がある場合
            If (strKoshinbiST <> Nothing) And (strKoshinbiEN <> Nothing) Then
                .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinbiST) " & vbCrLf)
                .Append("AND " & vbCrLf)
                .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinbiEN) " & vbCrLf)
                clsParam.AttachParameter(ArySearch, "@strKoshinbiST", strKoshinbiST)
                clsParam.AttachParameter(ArySearch, "@strKoshinbiEN", strKoshinbiEN)
            End If
        End If

        ' The user filters are contains matches like the name filter and are skipped when the
        ' input is Nothing or empty.
        If strTorokuUser <> Nothing Then
            .Append(" AND " & vbCrLf)
            .Append("	登録ユーザ like @strTorokuUser  " & vbCrLf)
            clsParam.AttachParameter(ArySearch, "@strTorokuUser", "%" & strTorokuUser & "%")
        End If

        If strKoshinUser <> Nothing Then
            .Append(" AND " & vbCrLf)
            .Append("	更新ユーザ like @strKoshinUser  " & vbCrLf)
            clsParam.AttachParameter(ArySearch, "@strKoshinUser", "%" & strKoshinUser & "%")
        End If

        ' ORDER BY follows every optional condition, so any new filter must be appended above this
        ' point.
        .Append("   ORDER BY       " & vbCrLf)
        .Append("            位置    " & vbCrLf)

    End With

    Return sql.ToString

    End Function

    ''' <summary>
    ''' 表紙登録_施工場所のデータを取得する
    ''' </summary>
    ''' <param name="Meisyo">名称</param>
    Public Function SelectUserData(ByVal Meisyo As String) As entityMast

        ' Matches 名称 exactly, not with LIKE. If several rows share the name, only the first
        ' returned row is mapped, and this query has no ORDER BY to fix which row that is.
        Dim ds As DataSet = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer),
                                    CommandType.Text,
                                    CreateUserDataSQL,
                                    Helper.CreateHasSettedParameter("@Meisyo", Meisyo))

        ' データの有無判定
        If IsNothing(ds) OrElse IsNothing(ds.Tables(0)) OrElse ds.Tables(0).Rows.Count = 0 Then
            Return Nothing
        End If

        Return ConvertDataSetToEntity(ds.Tables(0))

    End Function


    ''' <summary>
    ''' Select文を取得する
    ''' </summary>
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
            .Append("	dbo.表紙登録_施工場所 " & vbCrLf)
            .Append("Where " & vbCrLf)
            .Append("	名称 = @Meisyo " & vbCrLf)
        End With

        Return sql.ToString

    End Function


    ''' <summary>
    ''' 取得したデータをエンティティクラスに格納する
    ''' </summary>
    ''' <param name="dt">取得したデータを格納したデータテーブル</param>
    ''' <returns>表紙登録_施工場所のデータを格納したエンティティクラス</returns>
    Private Function ConvertDataSetToEntity(ByVal dt As DataTable) As entityMast

        ' Reads only row 0. The caller reaches this only after checking that the table has at
        ' least one row.
        Dim entity As New entityMast
        Dim row As DataRow

        With entity
            row = dt.Rows(0)
            .No = Converter.ConvNullToString(row.Item("No"), "")
            .Ichi = Converter.ConvNullToString(row.Item("位置"), "")
            .Meisyo = Converter.ConvNullToString(row.Item("名称"), "")

            If Not IsDBNull(row.Item("登録日")) Then
                ' The date is formatted as yyyy/MM/dd text and parsed back, which drops the time
                ' of day: a stored value with a time comes back as that day at midnight. A NULL
                ' column skips the assignment and leaves the entity's default.
                .TorokuBi = CDate(Converter.ConvDateToString(CDate(row.Item("登録日")), "yyyy/MM/dd", CStr(DateTime.MinValue)))
            End If
            If Not IsDBNull(row.Item("更新日")) Then
                .KoshinBi = CDate(Converter.ConvDateToString(CDate(row.Item("更新日")), "yyyy/MM/dd", CStr(DateTime.MinValue)))
            End If

            ' NULL maps to 0. Otherwise the value is compared with the strings "False" and "True":
            ' only a match with "False" gives 0, and "True" or any other value gives 1.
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
            .TorokuUser = Converter.ConvNullToString(row.Item("登録ユーザ"), "")
            .KoshinUser = Converter.ConvNullToString(row.Item("更新ユーザ"), "")

        End With

        Return entity
    End Function

    ''' <summary>
    ''' 施工場所をテーブルへ挿入する
    ''' </summary>
    ''' <param name="entity">施工場所情報のエンティティクラス</param>
    ''' <returns>処理件数</returns>
    Public Overloads Function Insert(ByVal entity As entityMast) As Integer
        Dim RtnVal As Integer = 0   '戻り値

        'トランザクション開始
        Dim Con As IDbConnection = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
        Dim tran As IDbTransaction = Nothing

        ' The connection must be open before BeginTransaction, and Commit runs only if the inner
        ' Insert returns without throwing. On failure the transaction is rolled back if it was
        ' started, and the bare Throw rethrows the original exception. If Open itself fails, tran
        ' is still Nothing and only the connection is disposed.
        Try
            'DB接続
            Con.Open()
            'トランザクション宣言
            tran = Con.BeginTransaction(IsolationLevel.ReadCommitted)

            ' Delegates to the transaction overload, so the same statement runs whether the caller
            ' owns the transaction or this method does.
            RtnVal = Insert(tran, entity)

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

            If Not IsNothing(Con) Then
                Con.Dispose()
            End If
        End Try

        ' Reached only after a successful commit, because every exception is rethrown above.
        Return RtnVal
    End Function

    ''' <summary>
    ''' 施工場所をテーブルへ挿入する
    ''' </summary>
    ''' <param name="tran">トランザクション情報</param>
    ''' <param name="entity">施工場所情報のエンティティクラス</param>
    ''' <returns>状態コード</returns>
    Public Overloads Function Insert(ByVal tran As IDbTransaction, ByVal entity As entityMast) As Integer

        Dim strSQLstatment As String = String.Empty

        strSQLstatment = CreateInsertSQL()

        ' The seven parameters match the seven placeholders in CreateInsertSQL. NO is not among
        ' them, so its value comes from the table's own definition.
        Dim params(6) As IDataParameter
        params(0) = Helper.CreateHasSettedParameter("Ichi", entity.Ichi)
        params(1) = Helper.CreateHasSettedParameter("Name", entity.Meisyo)
        params(2) = Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg)
        ' The registration date is sent as it is in the entity. As in Update, an unset update date
        ' is turned into NULL.
        params(3) = Helper.CreateHasSettedParameter("TorokuBi", entity.TorokuBi)
        If entity.KoshinBi = Nothing Then
            params(4) = Helper.CreateHasSettedParameter("KoshinBi", System.DBNull.Value)
        Else
            params(4) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
        End If
        params(5) = Helper.CreateHasSettedParameter("TorokuUser", entity.TorokuUser)
        params(6) = Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

        Return Helper.ExecuteNonQuery(tran, CommandType.Text, strSQLstatment, params)

    End Function

    ''' <summary>
    ''' Insert文を取得する
    ''' </summary>
    Private Function CreateInsertSQL() As String

        Dim sql As New StringBuilder

        With sql
            .Append("INSERT INTO 表紙登録_施工場所 " & vbCrLf)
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

    ''' <summary>
    ''' 施工場所をNOで削除する
    ''' </summary>
    ''' <param name="tran">トランザクション情報</param>
    ''' <param name="entity">施工場所情報のエンティティクラス</param>
    ''' <returns>処理件数</returns>
    Public Function Delete(ByVal tran As IDbTransaction, ByVal entity As entityMast) As Integer
        ' Deletes by NO inside the caller's transaction and leaves commit or rollback to the
        ' caller. The value from Helper.ExecuteNonQuery is returned unchanged.
        Dim params(0) As IDataParameter

        params(0) = Helper.CreateHasSettedParameter("@No", entity.No)
        Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL, params)

    End Function

    ''' <summary>
    ''' Delete文を取得する
    ''' </summary>
    Private Function CreateDeleteSQL() As String

        Dim sql As New StringBuilder

        With sql
            .Append("DELETE FROM 表紙登録_施工場所 " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	NO = @No " & vbCrLf)
        End With

        Return sql.ToString
    End Function

    ''' <summary>
    ''' 施工場所を位置で削除する
    ''' </summary>
    ''' <param name="tran">トランザクション情報</param>
    ''' <param name="entity">施工場所情報のエンティティクラス</param>
    ''' <returns>処理件数</returns>
    Public Function Delete2(ByVal tran As IDbTransaction, ByVal entity As entityMast) As Integer
        Dim params(0) As IDataParameter

        ' Deletes by 位置 rather than NO, so one statement removes every row that shares the given
        ' 位置.
        params(0) = Helper.CreateHasSettedParameter("@Ichi", entity.Ichi)
        Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL2, params)

    End Function

    ''' <summary>
    ''' Delete文を取得する
    ''' </summary>
    Private Function CreateDeleteSQL2() As String

        Dim sql As New StringBuilder

        With sql
            .Append("DELETE FROM 表紙登録_施工場所 " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	位置 = @Ichi " & vbCrLf)
        End With

        Return sql.ToString
    End Function

    ''' <summary>
    ''' 施工場所を更新する
    ''' </summary>
    ''' <param name="entity">施工場所情報のエンティティクラス</param>
    ''' <returns>状態コード</returns>
    Public Overloads Function Update(ByVal entity As entityMast) As Integer
        Dim RtnVal As Integer = 0   '戻り値

        'トランザクション開始
        Dim Con As IDbConnection = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
        Dim tran As IDbTransaction = Nothing

        ' Same connection and transaction handling as the single-argument Insert: commit only
        ' after the inner call returns, roll back and rethrow on any exception, and dispose in
        ' Finally.
        Try
            'DB接続
            Con.Open()
            'トランザクション宣言
            tran = Con.BeginTransaction(IsolationLevel.ReadCommitted)

            RtnVal = Update(tran, entity)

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

            If Not IsNothing(Con) Then
                Con.Dispose()
            End If
        End Try

        Return RtnVal
    End Function

    ''' <summary>
    ''' 施工場所を更新する
    ''' </summary>
    ''' <param name="tran">トランザクション情報</param>
    ''' <param name="entity">施工場所情報のエンティティクラス</param>
    ''' <returns>状態コード</returns>
    Public Overloads Function Update(ByVal tran As IDbTransaction, ByVal entity As entityMast) As Integer

        Dim strSQLstatment As String = String.Empty      'SQLステートメント

        strSQLstatment = CreateUpdateSQL()

        ' Only six values are sent. 登録日 and 登録ユーザ are not in the statement, so an update keeps the
        ' values written at insert time.
        Dim params(5) As IDataParameter
        params(0) = Helper.CreateHasSettedParameter("No", entity.No)
        params(1) = Helper.CreateHasSettedParameter("Ichi", entity.Ichi)
        params(2) = Helper.CreateHasSettedParameter("Name", entity.Meisyo)
        params(3) = Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg)
        ' For a Date, Nothing is the default value DateTime.MinValue, so an entity whose 更新日 was
        ' never set writes NULL instead of that minimum date.
        If entity.KoshinBi = Nothing Then
            params(4) = Helper.CreateHasSettedParameter("KoshinBi", System.DBNull.Value)
        Else
            params(4) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
        End If
        params(5) = Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

        Return Helper.ExecuteNonQuery(tran, CommandType.Text, strSQLstatment, params)
    End Function

    ''' <summary>
    ''' Update文を取得する
    ''' </summary>
    Private Function CreateUpdateSQL() As String

        Dim sql As New StringBuilder

        With sql
            .Append("UPDATE 表紙登録_施工場所           " & vbCrLf)
            .Append("SET " & vbCrLf)
            .Append("	位置          = @Ichi,            " & vbCrLf)
            .Append("	名称          = @Name,          " & vbCrLf)
            .Append("	削除フラグ    = @DelFlg,        " & vbCrLf)
            .Append("	更新日        = @KoshinBi,      " & vbCrLf)
            .Append("	更新ユーザ    = @KoshinUser     " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            ' The WHERE uses NO alone, so 位置 and 名称 can both be changed. An entity whose NO
            ' matches no row updates nothing and raises no SQL error.
            .Append("	NO     = @No                   " & vbCrLf)
        End With

        Return sql.ToString

    End Function

    ''' <summary>
    ''' 指定したNOのNOを取得する
    ''' </summary>
    ''' <returns>NO（該当なしの場合は空文字）</returns>
    Public Function GetName(ByVal No As String) As String

        ' Selects the NO column of the row whose NO equals the argument, so the result is the
        ' argument itself when such a row exists; 名称 is never read. The scalar passes through
        ' Converter.ConvNullToString with "" as the fallback argument.
        Dim params(0) As IDataParameter
        params(0) = Helper.CreateHasSettedParameter("@No", No)

        Dim strName As String = Converter.ConvNullToString(Helper.ExecuteScalar(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), CommandType.Text, CreateGetNameSQL, params), "")
        Return strName
    End Function

    ''' <summary>
    ''' Select文を取得する
    ''' </summary>
    Private Function CreateGetNameSQL() As String

        Dim sql As New StringBuilder

        With sql
            .Append("SELECT NO FROM 表紙登録_施工場所 " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	NO = @No " & vbCrLf)
        End With

        Return sql.ToString
    End Function

End Class
End Namespace
