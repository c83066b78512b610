' Reads and writes the 表紙登録_工期 table on SQL Server through the Helper methods inherited with
' DataAccessBase. Each public method pairs with a private builder that returns the SQL text. The
' public method creates the parameters, gets a connection from Helper.GetConnection with the same
' fixed arguments, and runs the statement. Reads return Nothing rather than an empty table or
' entity when no row matches, so callers must test for Nothing. Insert and Update each come in two
' overloads: the one taking only an entity opens its own connection and ReadCommitted transaction,
' then calls the overload taking a transaction, which only runs the statement; Delete and Delete2
' exist only in the transaction-taking form.
Option Explicit On
Imports MelleRa.DBA
Imports MelleRa
Imports System.Data.SqlClient
Imports EvmeFen
Imports SytaVan.Entity
Imports System.Text

Namespace DBA
    ''' <summary>
    ''' Declares no fields of its own: every method either builds its own connection or uses the
    ''' transaction passed in, so no state carries over between calls.
    ''' </summary>
    Public Class dbaHyoshiToroku_Kouki
        Inherits MelleRa.DBA.DataAccessBase
        'データの取得
        Public Function SelectListData() As DataTable

            Dim ds As DataSet

            'コネクション取得
            Dim conn As IDbConnection
            ' These four arguments select the connection, and every method here repeats the same
            ' values, so pointing the class at another database means changing each call.
            conn = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)

            ' No parameters are passed because the statement has no filter: it returns every row,
            ' including rows whose delete flag is set.
            ds = Helper.ExecuteDataset(conn, CommandType.Text, CreateListDataSQL())

            ' Nothing is returned both when no DataSet comes back and when the first table has
            ' zero rows, so the caller never receives an empty table.
            If Not IsNothing(ds) Then
                If Not IsNothing(ds.Tables(0)) Then
                    If ds.Tables(0).Rows.Count <> 0 Then
                        Return ds.Tables(0)
                    End If
                End If
            End If

            Return Nothing
        End Function

        'SQL文生成
        Private Function CreateListDataSQL() As String
            Dim sb As New StringBuilder()
            With sb
                .Append("Select ")
                .Append(vbCrLf)
                ' * returns every column the table has, unlike CreateListDataSQL2, which names its
                ' columns, so a column added to the table shows up here without a change.
                .Append("	*    ")
                .Append(vbCrLf)
                .Append("From ")
                .Append(vbCrLf)
                .Append("	表紙登録_工期 ")
                .Append(vbCrLf)
                .Append("Order By ")
                .Append(vbCrLf)
                .Append("	位置 ")
                .Append(vbCrLf)

            End With
            Return sb.ToString
        End Function

        'データの取得
        Public Function SelectListData2(ByVal strName As String, ByVal bolDelFlg As Boolean, _
                                      ByVal strTorokubiST As String, ByVal strTorokubiEN As String, _
                                      ByVal strKoshinbiST As String, ByVal strKoshinbiEN As String, _
                                      ByVal strTorokuUser As String, ByVal strKoshinUser As String) As DataTable
            Dim intParamCnt As Integer
            Dim ArySearch As New ArrayList
            Dim clsParam As New ParamController
            Dim ds As DataSet


            'SQLにわたすパラメータ生成
            With clsParam
                intParamCnt = 1
                ' The array starts with one slot. How many parameters the SQL needs is known only
                ' after CreateListDataSQL2 has filled ArySearch, and ConvArrayToParam is what
                ' moves them into paramArray.
                Dim [paramArray](intParamCnt - 1) As IDataParameter
                ' CreateListDataSQL2 must run before ConvArrayToParam. It appends each parameter
                ' to ArySearch as it adds the matching condition, which keeps the SQL text and the
                ' parameter list in step.
                Dim sql As String

                'SQLの生成
                sql = CreateListDataSQL2(strName, bolDelFlg, strTorokubiST, strTorokubiEN, strKoshinbiST, strKoshinbiEN, strTorokuUser, strKoshinUser, ArySearch, clsParam)
                'パラメータを配列へコンバート
                clsParam.ConvArrayToParam(ArySearch, [paramArray])
                'データの取得(SQL)
                ds = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), CommandType.Text, sql, [paramArray])
            End With


            ' Same empty-result rule as SelectListData: zero rows gives Nothing.
            If Not IsNothing(ds) Then
                If Not IsNothing(ds.Tables(0)) Then
                    If ds.Tables(0).Rows.Count <> 0 Then
                        Return ds.Tables(0)
                    End If
                End If
            End If

            Return Nothing
        End Function

        'SQL文生成
        Private Function CreateListDataSQL2(ByVal strName As String, ByVal bolDelFlg As Boolean, _
                                               ByVal strTorokubiST As String, ByVal strTorokubiEN As String, _
                                               ByVal strKoshinbiST As String, ByVal strKoshinbiEN As String, _
                                               ByVal strTorokuUser As String, ByVal strKoshinUser As String, _
                                               ByRef ArySearch As ArrayList, ByRef clsParam As ParamController) As String

            ' Builds a WHERE clause from optional filters. Each filter is added only when its
            ' argument is neither Nothing nor an empty string, because VB treats a Nothing string
            ' as equal to "". Every appended condition also attaches its parameter to ArySearch
            ' through clsParam, so a parameter exists exactly when its placeholder appears in the
            ' text.
            Dim sb As New StringBuilder()
            With sb


                .Append("Select          ")
                .Append(vbCrLf)
                .Append("	NO,          ")
                .Append(vbCrLf)
                .Append("	位置,          ")
                .Append(vbCrLf)
                .Append("	名称,        ")
                .Append(vbCrLf)
                .Append("	削除フラグ,  ")
                .Append(vbCrLf)
                .Append("	登録日,      ")
                .Append(vbCrLf)
                .Append("	登録ユーザ,  ")
                .Append(vbCrLf)
                .Append("	更新日,      ")
                .Append(vbCrLf)
                .Append("	更新ユーザ   ")
                .Append(vbCrLf)
                .Append("From ")
                .Append(vbCrLf)
                .Append("	表紙登録_工期 ")
                .Append(vbCrLf)
                .Append("Where ")
                .Append(vbCrLf)
                ' (NO <> '') gives the clause a fixed first term, so each optional condition after
                ' it can start with AND without tracking whether it comes first. Rows with an
                ' empty or NULL NO are left out of every search.
                .Append("   (NO <> '')          ")
                .Append(vbCrLf)
                If strName <> Nothing Then

                    .Append(" AND ")
                    .Append(vbCrLf)
                    .Append("	名称 like @strName  ")
                    .Append(vbCrLf)
                    ' The value is wrapped in %, so 名称 matches when it contains strName anywhere;
                    ' for example, strName ab matches xaby as well as ab.
                    clsParam.AttachParameter(ArySearch, "@strName", "%" & strName & "%")

                End If
                .Append(" AND ")
                .Append(vbCrLf)
                .Append("  (削除フラグ = @bolDelFlg) ")
                .Append(vbCrLf)
                ' The delete-flag condition is always added, so one search lists either flagged
                ' rows or unflagged rows, never both: passing False shows only rows whose flag is
                ' false.
                clsParam.AttachParameter(ArySearch, "@bolDelFlg", bolDelFlg)

                '登録日（開始・終了）のいずれかがある場合
                If (strTorokubiST <> Nothing) Or (strTorokubiEN <> Nothing) Then
                    .Append(" AND ")
                    .Append(vbCrLf)

                    '登録日（開始）しかない場合
                    If (strTorokubiST <> Nothing) And (strTorokubiEN = Nothing) Then
                        ' CONVERT style 111 turns the datetime into yyyy/mm/dd text without the
                        ' time, so this compares strings. The parameter must use the same
                        ' zero-padded yyyy/MM/dd form; a month written without padding compares by
                        ' characters, so /4/ sorts after /10/.
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) ")
                        .Append(vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)
                    End If
                    '登録日（終了）しかない場合
                    If (strTorokubiST = Nothing) And (strTorokubiEN <> Nothing) Then
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) ")
                        .Append(vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)
                    End If

                    '登録日（開始・終了）の両方がある場合
                    If (strTorokubiST <> Nothing) And (strTorokubiEN <> Nothing) Then
                        ' With both bounds given, rows registered on either boundary day are kept,
                        ' because the time part is removed before the comparison.
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) ")
                        .Append(vbCrLf)
                        .Append("AND ")
                        .Append(vbCrLf)
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) ")
                        .Append(vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)
                        clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)
                    End If
                End If

                '更新日（開始・終了）のいずれかがある場合
                If (strKoshinbiST <> Nothing) Or (strKoshinbiEN <> Nothing) Then
                    .Append(" AND ")
                    .Append(vbCrLf)
                    '更新日（開始）しかない場合
                    If (strKoshinbiST <> Nothing) And (strKoshinbiEN = Nothing) Then
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinbiST) ")
                        .Append(vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strKoshinbiST", strKoshinbiST)
                    End If
                    '更新日（終了）しかない場合
                    If (strKoshinbiST = Nothing) And (strKoshinbiEN <> Nothing) Then
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinbiEN) ")
                        .Append(vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strKoshinbiEN", strKoshinbiEN)
                    End If
                    '更新日（開始・終了）の両方がある場合
                    If (strKoshinbiST <> Nothing) And (strKoshinbiEN <> Nothing) Then
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinbiST) ")
                        .Append(vbCrLf)
                        .Append("AND ")
                        .Append(vbCrLf)
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinbiEN) ")
                        .Append(vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strKoshinbiST", strKoshinbiST)
                        clsParam.AttachParameter(ArySearch, "@strKoshinbiEN", strKoshinbiEN)
                    End If
                End If

                ' The user filters are substring matches, wrapped in % like the name filter.
                If strTorokuUser <> Nothing Then

                    .Append(" AND ")
                    .Append(vbCrLf)
                    .Append("	登録ユーザ like @strTorokuUser  ")
                    .Append(vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strTorokuUser", "%" & strTorokuUser & "%")

                End If

                If strKoshinUser <> Nothing Then

                    .Append(" AND ")
                    .Append(vbCrLf)
                    .Append("	更新ユーザ like @strKoshinUser  ")
                    .Append(vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strKoshinUser", "%" & strKoshinUser & "%")

                End If

                ' Rows come back ordered by 位置 whichever filters were applied.
                .Append("   ORDER BY       ")
                .Append(vbCrLf)
                .Append("            位置    ")
                .Append(vbCrLf)

            End With
            Return sb.ToString
        End Function

        'データの取得
        Public Function SelectUserData(ByVal Meisyo As String) As entityMast

            Dim ds As DataSet
            Dim [ParamArray] As IDataParameter

            '名称
            [ParamArray] = Helper.CreateHasSettedParameter("@Meisyo", Meisyo)

            ' Selects rows whose 名称 equals Meisyo exactly. The single parameter is passed directly
            ' instead of going through an ArrayList.
            ds = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), CommandType.Text, CreateUserDataSQL(), [ParamArray])

            If Not IsNothing(ds) Then
                If Not IsNothing(ds.Tables(0)) Then
                    If ds.Tables(0).Rows.Count <> 0 Then
                        ' When several rows share the name, only the first row of the result
                        ' becomes the entity. With no ORDER BY in the query, the database decides
                        ' which row comes first.
                        Return ConvertDataSetToEntity(ds.Tables(0))
                    End If
                End If
            End If

            Return Nothing
        End Function

        'SQL文生成
        Private Function CreateUserDataSQL() As String
            Dim sb As New StringBuilder()
            With sb
                .Append("Select           ")
                .Append(vbCrLf)
                .Append("	NO,           ")
                .Append(vbCrLf)
                .Append("	位置,           ")
                .Append(vbCrLf)
                .Append("	名称,         ")
                .Append(vbCrLf)
                .Append("	削除フラグ,   ")
                .Append(vbCrLf)
                .Append("	登録日,       ")
                .Append(vbCrLf)
                .Append("	登録ユーザ,   ")
                .Append(vbCrLf)
                .Append("	更新日,       ")
                .Append(vbCrLf)
                .Append("	更新ユーザ    ")
                .Append(vbCrLf)
                .Append("From ")
                .Append(vbCrLf)
                .Append("	dbo.表紙登録_工期 ")
                .Append(vbCrLf)
                .Append("Where ")
                .Append(vbCrLf)
                .Append("	名称 = @Meisyo ")
                .Append(vbCrLf)


            End With
            Return sb.ToString
        End Function

        'データクラスへの変換
        Private Function ConvertDataSetToEntity(ByVal dt As DataTable) As entityMast

            Dim userEntity As New entityMast()
            Dim dr As DataRow

            With userEntity
                ' Reads only dt.Rows(0), so callers must already have checked that the table has
                ' at least one row, as SelectUserData does.
                dr = dt.Rows(0)  'レコード

                .No = Converter.ConvNullToString(dr("No"), "")
                .Ichi = Converter.ConvNullToString(dr("位置"), "")           '  位置
                .Meisyo = Converter.ConvNullToString(dr("名称"), "")            '  名称
                '登録日
                If IsDBNull(dr("登録日")) = False Then
                    ' The date goes to yyyy/MM/dd text and back through CDate, which drops the
                    ' time of day: a value at 15:30 becomes midnight of the same day. A NULL
                    ' column leaves TorokuBi at its default.
                    .TorokuBi = CDate(Converter.ConvDateToString(CDate(dr("登録日")), "yyyy/MM/dd", CStr(Date.MinValue)))
                End If
                '更新日
                If IsDBNull(dr("更新日")) = False Then
                    .KoshinBi = CDate(Converter.ConvDateToString(CDate(dr("更新日")), "yyyy/MM/dd", CStr(Date.MinValue)))
                End If
                ' The flag becomes 0 or 1. NULL and a value equal to "False" give 0; "True" and
                ' any other non-null value give 1.
                If IsDBNull(dr("削除フラグ")) Then
                    .DelFlg = 0
                Else
                    Select Case dr("削除フラグ")
                        Case "False"
                            .DelFlg = 0
                        Case "True"
                            .DelFlg = 1
                        Case Else
                            .DelFlg = 1
                    End Select '   削除フラグ
                End If
                .TorokuUser = Converter.ConvNullToString(dr("登録ユーザ"), "")  '   登録ユーザー
                .KoshinUser = Converter.ConvNullToString(dr("更新ユーザ"), "")  '   更新ユーザー
            End With

            Return userEntity
        End Function

        'データ追加                 
        Public Function Insert(ByVal entity As entityMast) As Integer

            Dim intRet As Integer = 0

            Dim cn As IDbConnection
            cn = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
            Dim tran As IDbTransaction = Nothing
            Try
                cn.Open()
                ' The insert runs in a ReadCommitted transaction opened here. Commit happens only
                ' after the inner Insert returns, so a failure leaves no row behind.
                tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

                intRet = Insert(tran, entity)

                tran.Commit()

            Catch ex As Exception

                ' tran is still Nothing if Open or BeginTransaction failed, so Rollback is
                ' guarded. Throw without an argument rethrows the original exception with its
                ' stack trace.
                If Not IsNothing(tran) Then
                    tran.Rollback()
                End If

                Throw

            Finally

                ' Disposal runs on success and on failure. The transaction is disposed before the
                ' connection it belongs to.
                If Not IsNothing(tran) Then
                    tran.Dispose()
                End If

                If Not IsNothing(cn) Then
                    cn.Dispose()
                End If
            End Try

            Return intRet

        End Function

        'データ追加(トランザクションを引数に持つ)
        Public Function Insert(ByVal tran As System.Data.IDbTransaction, ByVal entity As entityMast) As Integer

            'パラメータ設定
            Dim params(6) As IDataParameter

            ' Runs inside the caller's transaction and neither commits nor rolls back. NO is not
            ' in the column list, so the new row's NO comes from the table's own definition.
            params(0) = Helper.CreateHasSettedParameter("Ichi", entity.Ichi) '位置
            params(1) = Helper.CreateHasSettedParameter("Name", entity.Meisyo) '名称
            params(2) = Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg) '削除フラグ
            params(3) = Helper.CreateHasSettedParameter("TorokuBi", entity.TorokuBi) '登録日
            ' An unset Date equals Nothing, which is Date.MinValue, and is sent as a database NULL
            ' instead of that minimum date. TorokuBi is sent as it stands.
            If entity.KoshinBi = Nothing Then
                params(4) = Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value) '更新日
            Else
                params(4) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi) '更新日
            End If
            params(5) = Helper.CreateHasSettedParameter("TorokuUser", entity.TorokuUser) '登録ユーザー
            params(6) = Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser) '更新ユーザー

            ' Returns the value Helper.ExecuteNonQuery gives for the INSERT.
            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateInsertSQL(), params)

        End Function

        'SQL文生成
        Private Function CreateInsertSQL() As String
            Dim sb As New StringBuilder()
            With sb
                .Append("INSERT INTO 表紙登録_工期 ")
                .Append(vbCrLf)
                .Append("( ")
                .Append(vbCrLf)
                .Append("	位置,               ")          '  位置
                .Append(vbCrLf)
                .Append("	名称,             ")          '  名称
                .Append(vbCrLf)
                .Append("	削除フラグ,       ")      '  削除フラグ
                .Append(vbCrLf)
                .Append("	登録日,           ")        '  登録日
                .Append(vbCrLf)
                .Append("	更新日,           ")        '  更新日
                .Append(vbCrLf)
                .Append("	登録ユーザ,       ")    '  登録ユーザー
                .Append(vbCrLf)
                .Append("	更新ユーザ        ")    '  更新ユーザー
                .Append(vbCrLf)
                .Append(") ")
                .Append(vbCrLf)

                .Append("VALUES ")
                .Append(vbCrLf)
                .Append("( ")
                .Append(vbCrLf)
                .Append("	@Ichi,              ")
                .Append(vbCrLf)
                .Append("	@Name,            ")
                .Append(vbCrLf)
                .Append("	@DelFlg,          ")
                .Append(vbCrLf)
                .Append("	@TorokuBi,        ")
                .Append(vbCrLf)
                .Append("	@KoshinBi,        ")
                .Append(vbCrLf)
                .Append("	@TorokuUser,      ")
                .Append(vbCrLf)
                .Append("	@KoshinUser       ")
                .Append(vbCrLf)
                .Append(") ")
                .Append(vbCrLf)


            End With
            Return sb.ToString
        End Function

        'データ削除
        Public Function Delete(ByVal tran As System.Data.IDbTransaction, ByVal entity As entityMast) As Integer
            'パラメータ設定
            Dim params(0) As IDataParameter

            ' Deletes by NO inside the caller's transaction; committing or rolling back is left to
            ' the caller.
            params(0) = Helper.CreateHasSettedParameter("@No", entity.No)

            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL(), params)

        End Function

        'SQL文生成
        Private Function CreateDeleteSQL() As String
            Dim sb As New StringBuilder()
            With sb
                .Append("DELETE FROM 表紙登録_工期 ")
                .Append(vbCrLf)
                .Append("WHERE ")
                .Append(vbCrLf)
                .Append("	NO = @No ")
                .Append(vbCrLf)

            End With
            Return sb.ToString
        End Function

        'データ削除
        Public Function Delete2(ByVal tran As System.Data.IDbTransaction, ByVal entity As entityMast) As Integer
            'パラメータ設定
            Dim params(0) As IDataParameter

            ' Matches on 位置 instead of NO, so one statement removes every row that shares
            ' entity.Ichi.
            params(0) = Helper.CreateHasSettedParameter("@Ichi", entity.Ichi)

            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL2(), params)

        End Function

        'SQL文生成
        Private Function CreateDeleteSQL2() As String
            Dim sb As New StringBuilder()
            With sb
                .Append("DELETE FROM 表紙登録_工期 ")
                .Append(vbCrLf)
                .Append("WHERE ")
                .Append(vbCrLf)
                .Append("	位置 = @Ichi ")
                .Append(vbCrLf)
            End With
            Return sb.ToString
        End Function

        'データ更新
        Public Function Update(ByVal entity As entityMast) As Integer

            Dim intRet As Integer = 0

            Dim cn As IDbConnection
            cn = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
            Dim tran As IDbTransaction = Nothing
            Try
                cn.Open()
                ' Same transaction pattern as Insert: commit after the inner Update succeeds, roll
                ' back and rethrow on any exception, and dispose both objects in Finally.
                tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

                intRet = Update(tran, entity)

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

            Return intRet

        End Function

        'データ更新(トランザクションを引数に持つ)
        Public Function Update(ByVal tran As System.Data.IDbTransaction, ByVal entity As entityMast) As Integer

            'パラメータ設定
            Dim params(5) As IDataParameter

            ' 登録日 and 登録ユーザ get no parameters, so an update keeps the row's registration date and
            ' user. Only 位置, 名称, 削除フラグ, 更新日 and 更新ユーザ change.
            params(0) = Helper.CreateHasSettedParameter("No", entity.No) 'No
            params(1) = Helper.CreateHasSettedParameter("Ichi", entity.Ichi) '位置
            params(2) = Helper.CreateHasSettedParameter("Name", entity.Meisyo) '名称
            params(3) = Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg) '削除フラグ

            ' An unset KoshinBi (Date.MinValue) writes NULL to 更新日, the same rule Insert uses.
            If entity.KoshinBi = Nothing Then
                params(4) = Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value) '更新日
            Else
                params(4) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi) '更新日
            End If
            params(5) = Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser) '更新ユーザー

            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL(), params)

        End Function

        'SQL文生成
        Private Function CreateUpdateSQL() As String
            Dim sb As New StringBuilder()
            With sb
                .Append("UPDATE 表紙登録_工期           ")
                .Append(vbCrLf)
                .Append("SET ")
                .Append(vbCrLf)
                .Append("	位置          = @Ichi,            ")
                .Append(vbCrLf)
                .Append("	名称          = @Name,          ")
                .Append(vbCrLf)
                .Append("	削除フラグ    = @DelFlg,        ")
                .Append(vbCrLf)
                .Append("	更新日        = @KoshinBi,      ")
                .Append(vbCrLf)
                .Append("	更新ユーザ    = @KoshinUser     ")
                .Append(vbCrLf)
                .Append("WHERE ")
                .Append(vbCrLf)
                ' The row is chosen by NO alone; if no row has that NO, the statement changes
                ' nothing.
                .Append("	NO     = @No                   ")
                .Append(vbCrLf)

            End With
            Return sb.ToString
        End Function

        '名称取得
        Public Function GetName(ByVal No As String) As String

            Dim strName As String
            Dim [ParamArray] As IDataParameter()
            ReDim [ParamArray](0)

            '名称
            [ParamArray](0) = Helper.CreateHasSettedParameter("@No", No)


            ' ExecuteScalar gives the first column of the first row. The query selects NO filtered
            ' by NO itself, so the result is the given No when such a row exists, and
            ' ConvNullToString's default, an empty string, when none does.
            strName = Converter.ConvNullToString(Helper.ExecuteScalar(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), CommandType.Text, CreateGetNameSQL(), [ParamArray]), "")


            Return strName
        End Function

        '名称取得SQL
        Private Function CreateGetNameSQL() As String
            Dim sb As New StringBuilder()
            With sb
                .Append("SELECT NO FROM 表紙登録_工期 ")
                .Append(vbCrLf)
                .Append("WHERE ")
                .Append(vbCrLf)
                .Append("	NO = @No ")
                .Append(vbCrLf)
            End With
            Return sb.ToString
        End Function

    End Class

End Namespace
