' Reads and writes rows of the 表紙登録_特記事項208 table on SQL Server: a full ordered list, a filtered
' list, a lookup by 名称, an existence check by NO, and insert, update and delete. Each statement's
' text comes from a private builder method, and every value travels as a command parameter rather
' than being joined into the text. Insert and Update each come in two forms: one opens a
' connection and a ReadCommitted transaction, calls the transaction form, then commits or rolls
' back; the transaction form runs inside a caller's transaction so several writes can share it.
' Both delete methods exist only in the transaction form. Queries return Nothing, not an empty
' result, when no row matches.
Imports System.Text

Namespace DBA
''' <summary>
''' Data access for 表紙登録_特記事項208; every database operation goes through the shared
''' MelleRa.DBA.Helper methods.
''' </summary>
Public Class dbaHyoshiToroku_TokkiJikou208
    Inherits MelleRa.DBA.DataAccessBase

    ''' <summary>
    '''  ハンバーガーボタンの一覧データを取得する
    ''' </summary>
    ''' <returns>検索結果</returns>
    Public Function SelectListData() As DataTable

        '型変換
        Dim tmpDs As DataSet = CType(MelleRa.DBA.Helper.ExecuteDataset(MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer), _
                                                           CommandType.Text, _
                                                           CreateListDataSQL()), DataSet)

        ' The first table is returned only when it has at least one row; an empty result yields
        ' Nothing, so callers must test for Nothing rather than for a zero row count.
        If (IsNothing(tmpDs) = False) Then
            If (IsNothing(tmpDs.Tables(0)) = False) Then
                If (tmpDs.Tables(0).Rows.Count <> 0) Then
                    Return tmpDs.Tables(0)
                End If
            End If
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' ハンバーガーボタンの一覧データ取得SQLの作成
    ''' </summary>
    ''' <returns>SQL文</returns>
    Private Function CreateListDataSQL() As String
        Dim sql As StringBuilder
        sql = New StringBuilder

        With sql
            ' Selects every column of every row, including rows whose 削除フラグ is set, ordered by 位置;
            ' no filter or parameter is involved.
            .Append("Select " & vbCrLf)
            .Append("	*    " & vbCrLf)
            .Append("From " & vbCrLf)
            .Append("	表紙登録_特記事項208 " & vbCrLf)
            .Append("Order By " & vbCrLf)
            .Append("	位置 " & vbCrLf)
        End With
        Return sql.ToString
    End Function

#Region "表紙登録・報告書作成への返送"
    ''' <summary>
    '''  ハンバーガーボタンの一覧データを取得する
    ''' </summary>
    ''' <returns>検索結果</returns>
    Public Function SelectListData2(ByVal strName As String, ByVal bolDelFlg As Boolean _
                                    , ByVal strTorokubiST As String, ByVal strTorokubiEN As String _
                                    , ByVal strKoshinbiST As String, ByVal strKoshinbiEN As String _
                                    , ByVal strTorokuUser As String, ByVal strKoshinUser As String _
                                    ) As DataTable
        ' aryCommandParams collects parameters as the SQL builder adds conditions; dtParams starts
        ' as an empty array and is filled from that list by ConvArrayToParam.
        Dim aryCommandParams As ArrayList = New ArrayList()
        Dim clsParam As New MelleRa.ParamController()
        Dim dtParams(-1) As IDataParameter
        Dim tmpDs As DataSet

        ' The builder must run before the conversion below because it is what fills
        ' aryCommandParams; producing the SQL text and the parameter list in one pass keeps each
        ' placeholder paired with its value.
        Dim strSql As String = CreateListDataSQL2(strName, bolDelFlg, strTorokubiST, strTorokubiEN, strKoshinbiST, strKoshinbiEN, strTorokuUser, strKoshinUser, aryCommandParams, clsParam)

        clsParam.ConvArrayToParam(aryCommandParams, dtParams)

        ' Unlike the other methods here, this call uses the parameterless GetConnection overload.
        tmpDs = CType(MelleRa.DBA.Helper.ExecuteDataset(MelleRa.DBA.Helper.GetConnection, _
                                                                CommandType.Text, _
                                                                strSql, _
                                                                dtParams), DataSet)

        If (IsNothing(tmpDs) = False) Then
            If (IsNothing(tmpDs.Tables(0)) = False) Then
                If (tmpDs.Tables(0).Rows.Count <> 0) Then
                    Return tmpDs.Tables(0)
                End If
            End If
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Builds the filtered query and registers one parameter for each placeholder it writes. A
    ''' string filter counts as absent when it is Nothing or empty, since VB compares Nothing equal
    ''' to an empty string; an absent filter adds neither text nor parameter. 削除フラグ is always
    ''' filtered, so one call returns either deleted rows or non-deleted rows, never both.
    ''' </summary>
    Private Function CreateListDataSQL2(ByVal strName As String, ByVal bolDelFlg As Boolean _
                    , ByVal strTorokubiST As String, ByVal strTorokubiEN As String _
                    , ByVal strKoshinbiST As String, ByVal strKoshinbiEN As String _
                    , ByVal strTorokuUser As String, ByVal strKoshinUser As String _
                    , ByRef ArySearch As ArrayList, ByRef clsParam As MelleRa.ParamController _
                    ) As String
        Dim sql As StringBuilder
        sql = New StringBuilder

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
            .Append("	表紙登録_特記事項208 " & vbCrLf)
            .Append("Where " & vbCrLf)
            ' This always-present first condition lets every optional filter below begin with AND
            ' without tracking whether it is the first one.
            .Append("   (NO <> '')          " & vbCrLf)

            '表紙登録報告書作成の形式に合わせる
            If strName <> Nothing Then
                .Append(Constants.vbCrLf & " AND " & vbCrLf)
                .Append("	名称 like @strName  " & vbCrLf)
                ' Wrapping the input in % gives a contains-match: an input abc becomes %abc% and
                ' matches any 名称 with abc anywhere in it.
                clsParam.AttachParameter(ArySearch, "@strName", CType("%" & strName & "%", String))
            End If

            .Append(Constants.vbCrLf & " AND " & vbCrLf)
            .Append("  (削除フラグ = @bolDelFlg) " & vbCrLf)
            clsParam.AttachParameter(ArySearch, "@bolDelFlg", CType(bolDelFlg, Boolean))

            '登録日
            If (strTorokubiST <> Nothing) Or (strTorokubiEN <> Nothing) Then
                .Append(Constants.vbCrLf & " AND " & vbCrLf)
                If (strTorokubiST <> Nothing) And (strTorokubiEN = Nothing) Then
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)
                End If
                If (strTorokubiST = Nothing) And (strTorokubiEN <> Nothing) Then
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)
                End If
                ' With both bounds given, a start later than the end simply matches no rows rather
                ' than raising an error.
                If (strTorokubiST <> Nothing) And (strTorokubiEN <> Nothing) Then
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) " & vbCrLf)
                    .Append("AND " & vbCrLf)
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)
                    clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)
                End If
            End If

            '更新日
            If (strKoshinbiST <> Nothing) Or (strKoshinbiEN <> Nothing) Then
                .Append(Constants.vbCrLf & " AND " & vbCrLf)
                If (strKoshinbiST <> Nothing) And (strKoshinbiEN = Nothing) Then
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinbiST) " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strKoshinbiST", strKoshinbiST)
                End If
                If (strKoshinbiST = Nothing) And (strKoshinbiEN <> Nothing) Then
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinbiEN) " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strKoshinbiEN", strKoshinbiEN)
                End If
                If (strKoshinbiST <> Nothing) And (strKoshinbiEN <> Nothing) Then
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinbiST) " & vbCrLf)
                    .Append("AND " & vbCrLf)
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinbiEN) " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strKoshinbiST", strKoshinbiST)
                    clsParam.AttachParameter(ArySearch, "@strKoshinbiEN", strKoshinbiEN)
                End If
            End If

            '表紙登録報告書作成の形式に合わせる
            If strTorokuUser <> Nothing Then
                ' Contains-match on 登録ユーザ, built the same way as the 名称 filter.
                .Append(Constants.vbCrLf & " AND " & vbCrLf)
                .Append("	登録ユーザ like @strTorokuUser  " & vbCrLf)
                clsParam.AttachParameter(ArySearch, "@strTorokuUser", CType("%" & strTorokuUser & "%", String))
            End If
            '表紙登録報告書作成の形式に合わせる
            If strKoshinUser <> Nothing Then
                .Append(Constants.vbCrLf & " AND " & vbCrLf)
                .Append("	更新ユーザ like @strKoshinUser  " & vbCrLf)
                clsParam.AttachParameter(ArySearch, "@strKoshinUser", CType("%" & strKoshinUser & "%", String))
            End If

            ' ORDER BY is appended last, after all optional conditions, so the WHERE clause stays
            ' contiguous whichever filters were added.
            .Append("   ORDER BY       " & vbCrLf)
            .Append("            位置    " & vbCrLf)

        End With

        Return sql.ToString

    End Function
#End Region

#Region "ユーザの主キーデータを取得する"
    ''' <summary>
    ''' ユーザ名称をキーにユーザの主キーデータを取得する
    ''' </summary>
    ''' <param name="Meisyo">名称</param>
    ''' <returns>検索結果</returns>
    Public Function SelectUserData(ByVal Meisyo As String) As SytaVan.Entity.entityMast
        Dim ds As DataSet
        ' Matches 名称 exactly rather than with LIKE, and only the first returned row is turned into
        ' an entityMast; with no match the result is Nothing.
        Dim prmMeisyo As IDataParameter = MelleRa.DBA.Helper.CreateHasSettedParameter("@Meisyo", Meisyo)

        ds = CType(MelleRa.DBA.Helper.ExecuteDataset(MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer), _
                                                        CommandType.Text, _
                                                        CreateUserDataSQL(), _
                                                        prmMeisyo), DataSet)

        If (IsNothing(ds) = False) Then
            If (IsNothing(ds.Tables(0)) = False) Then
                If (ds.Tables(0).Rows.Count <> 0) Then
                    Return ConvertDataSetToEntity(ds.Tables(0))
                End If
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' SQL文の作成　ユーザの主キーデータを取得する
    ''' </summary>
    ''' <returns>SQL文</returns>
    Private Function CreateUserDataSQL() As String
        Dim sql As StringBuilder
        sql = New StringBuilder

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
            .Append("	dbo.表紙登録_特記事項208 " & vbCrLf)
            .Append("Where " & vbCrLf)
            .Append("	名称 = @Meisyo " & vbCrLf)
        End With
        Return sql.ToString

    End Function

    ''' <summary>
    ''' データテーブルをエンティティクラスに投入する
    ''' </summary>
    ''' <param name="dt">主キーデータ</param>
    ''' <returns>エンティティクラス</returns>
    Private Function ConvertDataSetToEntity(ByVal dt As DataTable) As SytaVan.Entity.entityMast
        ' Expects at least one row, since dt.Rows(0) throws on an empty table; SelectUserData
        ' checks the row count before calling. Any further rows are ignored.
        Dim entity As New SytaVan.Entity.entityMast()
        Dim row As DataRow
        With entity

            row = dt.Rows(0)

            ' NULL text columns become empty strings rather than Nothing, so callers can compare
            ' the properties without a null check.
            .No = EvmeFen.Converter.ConvNullToString(row("No"), "")
            .Ichi = EvmeFen.Converter.ConvNullToString(row("位置"), "")
            .Meisyo = EvmeFen.Converter.ConvNullToString(row("名称"), "")
            ' Formatting to yyyy/MM/dd and parsing back with CDate drops the time of day, so
            ' TorokuBi keeps only the date; a NULL column leaves the property unset.
            If IsDBNull(row("登録日")) = False Then
                .TorokuBi = CDate(EvmeFen.Converter.ConvDateToString(CDate(row("登録日")), "yyyy/MM/dd", CStr(DateTime.MinValue)))
            End If
            If IsDBNull(row("更新日")) = False Then
                .KoshinBi = CDate(EvmeFen.Converter.ConvDateToString(CDate(row("更新日")), "yyyy/MM/dd", CStr(DateTime.MinValue)))
            End If
            ' 削除フラグ is mapped to 0 or 1: NULL and a value reading "False" give 0, while "True" and
            ' any other value give 1.
            If IsDBNull(row("削除フラグ")) = True Then
                .DelFlg = 0
            Else
                Dim DelFlg As Object = row("削除フラグ")
                If DelFlg = "False" Then
                    .DelFlg = 0
                ElseIf DelFlg = "True" Then
                    .DelFlg = 1
                Else
                    .DelFlg = 1
                End If
            End If
            .TorokuUser = EvmeFen.Converter.ConvNullToString(row("登録ユーザ"), "")
            .KoshinUser = EvmeFen.Converter.ConvNullToString(row("更新ユーザ"), "")

        End With

        Return entity
    End Function
#End Region

#Region "用途を登録する"
    ''' <summary>
    ''' 登録の実行を行う
    ''' </summary>
    ''' <param name="entity">入力項目が投入されているentity</param>
    ''' <returns>登録件数</returns>
    Public Function Insert(ByVal entity As SytaVan.Entity.entityMast) As Integer

        Dim count As Integer = 0
        ' Opens its own connection and ReadCommitted transaction so this single insert commits on
        ' its own; the overload taking a transaction is the one to use when the insert must share
        ' a transaction with other writes.
        Dim con As IDbConnection = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
        Dim tran As IDbTransaction = Nothing

        Try
            con.Open()
            tran = con.BeginTransaction(IsolationLevel.ReadCommitted)

            count = Insert(tran, entity)

            tran.Commit()

        Catch ex As Exception
            ' Rolls back only if the transaction was actually started (if Open fails, tran is
            ' still Nothing), then rethrows the original exception so the caller still sees the
            ' failure.
            If IsNothing(tran) = False Then
                tran.Rollback()
            End If
            Throw
        Finally
            ' Disposal runs on success and failure alike, with the transaction disposed before its
            ' connection.
            If IsNothing(tran) = False Then
                tran.Dispose()
            End If
            If IsNothing(con) = False Then
                con.Dispose()
            End If
        End Try

        Return count
    End Function

    ''' <summary>
    ''' 登録の実行を行う
    ''' </summary>
    ''' <param name="tran">トランザクション</param>
    ''' <param name="entity">入力項目が投入されているentity</param>
    ''' <returns>登録件数</returns>
    Public Function Insert(ByVal tran As IDbTransaction, ByVal entity As SytaVan.Entity.entityMast) As Integer

        Dim count As Integer
        ' Seven parameters, one per placeholder in CreateInsertSQL; NO is not supplied, so its
        ' value is left to the database.
        Dim params(6) As IDataParameter
        params(0) = MelleRa.DBA.Helper.CreateHasSettedParameter("Ichi", entity.Ichi)
        params(1) = MelleRa.DBA.Helper.CreateHasSettedParameter("Name", entity.Meisyo)
        params(2) = MelleRa.DBA.Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg)
        params(3) = MelleRa.DBA.Helper.CreateHasSettedParameter("TorokuBi", entity.TorokuBi)
        ' DateTime.MinValue marks an update date that was never set and is stored as NULL;
        ' TorokuBi gets no such check and is sent as it stands.
        If entity.KoshinBi = DateTime.MinValue Then
            params(4) = MelleRa.DBA.Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
        Else
            params(4) = MelleRa.DBA.Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
        End If
        params(5) = MelleRa.DBA.Helper.CreateHasSettedParameter("TorokuUser", entity.TorokuUser)
        params(6) = MelleRa.DBA.Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)
        ' Runs inside the caller's transaction, so committing or rolling back is the caller's job;
        ' the return value is the affected row count.
        count = MelleRa.DBA.Helper.ExecuteNonQuery(tran, _
                                                           CommandType.Text, _
                                                           CreateInsertSQL(), _
                                                           params)
        Return count
    End Function

    ''' <summary>
    ''' 登録するSQL文を作成する
    ''' </summary>
    ''' <returns>SQL文</returns>
    Private Function CreateInsertSQL() As String
        Dim sql As StringBuilder
        sql = New StringBuilder

        With sql
            ' The column list and the VALUES list pair up by position; changing the order of one
            ' without the other stores values in the wrong columns.
            .Append("INSERT INTO 表紙登録_特記事項208 " & vbCrLf)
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

#Region "指定されたユーザコードを元に削除を行う"
    ''' <summary>
    ''' 指定されたユーザコードを元に削除を行う
    ''' </summary>
    ''' <param name="tran">トランザクション</param>
    ''' <param name="entity">主キーが投入されているentity</param>
    ''' <returns>処理件数</returns>
    Public Function Delete(ByVal tran As IDbTransaction, ByVal entity As SytaVan.Entity.entityMast) As Integer
        Dim params(0) As IDataParameter
        ' Only entity.No is read; the row whose NO equals it is removed inside the caller's
        ' transaction, and the count is 0 when no row matches.
        params(0) = MelleRa.DBA.Helper.CreateHasSettedParameter("@No", entity.No)

        Dim cnt As Integer = MelleRa.DBA.Helper.ExecuteNonQuery(tran, _
                                                                     CommandType.Text, _
                                                                     CreateDeleteSQL(), _
                                                                     params)
        Return cnt

    End Function
    ''' <summary>
    ''' 指定されたユーザコードを元に削除するSQL文の作成
    ''' </summary>
    ''' <returns>SQL文</returns>
    Private Function CreateDeleteSQL() As String
        Dim sql As StringBuilder
        sql = New StringBuilder

        With sql
            '表紙登録報告書作成の形式に合わせる
            .Append("DELETE FROM 表紙登録_特記事項208 " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	NO = @No " & vbCrLf)
        End With
        Return sql.ToString

    End Function
#End Region

#Region "指定されたユーザコードを元に削除を行う"
    ''' <summary>
    ''' 指定されたユーザコードを元に削除を行う
    ''' </summary>
    ''' <param name="tran">トランザクション</param>
    ''' <param name="entity">主キーが投入されているentity</param>
    ''' <returns>処理件数</returns>
    Public Function Delete2(ByVal tran As IDbTransaction, ByVal entity As SytaVan.Entity.entityMast) As Integer
        Dim params(0) As IDataParameter
        ' Deletes by 位置 instead of NO, so every row sharing that 位置 is removed and the returned
        ' count can exceed 1.
        params(0) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Ichi", entity.Ichi)

        Dim cnt As Integer = MelleRa.DBA.Helper.ExecuteNonQuery(tran, _
                                                                     CommandType.Text, _
                                                                     CreateDeleteSQL2(), _
                                                                     params)
        Return cnt

    End Function
    ''' <summary>
    ''' 指定されたユーザコードを元に削除するSQL文の作成
    ''' </summary>
    ''' <returns>SQL文</returns>
    Private Function CreateDeleteSQL2() As String
        Dim sql As StringBuilder
        sql = New StringBuilder

        With sql
            '表紙登録報告書作成の形式に合わせる
            .Append("DELETE FROM 表紙登録_特記事項208 " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	位置 = @Ichi " & vbCrLf)
        End With
        Return sql.ToString

    End Function
#End Region

#Region "登録の修正を行う"
    ''' <summary>
    ''' 登録の修正を行う
    ''' </summary>
    ''' <param name="entity">入力項目が投入されているentity</param>
    Public Function Update(ByVal entity As SytaVan.Entity.entityMast) As Integer

        Dim count As Integer = 0
        ' Same open, transaction, rollback, rethrow and disposal pattern as the single-argument
        ' Insert, wrapping the transaction overload of Update.
        Dim con As IDbConnection = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
        Dim tran As IDbTransaction = Nothing

        Try
            con.Open()
            tran = con.BeginTransaction(IsolationLevel.ReadCommitted)

            count = Update(tran, entity)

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
            If IsNothing(con) = False Then
                con.Dispose()
            End If
        End Try

        Return count
    End Function

    ''' <summary>
    ''' 登録の修正を行う
    ''' </summary>
    ''' <param name="tran">トランザクション</param>
    ''' <param name="entity">入力項目が投入されているentity</param>
    ''' <returns>登録件数</returns>
    Public Function Update(ByVal tran As IDbTransaction, ByVal entity As SytaVan.Entity.entityMast) As Integer

        Dim count As Integer

        ' Six parameters; 登録日 and 登録ユーザ are not among them, so an update keeps the original
        ' registration date and user.
        Dim params(5) As IDataParameter
        params(0) = MelleRa.DBA.Helper.CreateHasSettedParameter("No", entity.No)
        params(1) = MelleRa.DBA.Helper.CreateHasSettedParameter("Ichi", entity.Ichi)
        params(2) = MelleRa.DBA.Helper.CreateHasSettedParameter("Name", entity.Meisyo)
        params(3) = MelleRa.DBA.Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg)
        ' An unset KoshinBi writes NULL, clearing any 更新日 already stored for the row.
        If (entity.KoshinBi = DateTime.MinValue) Then
            params(4) = MelleRa.DBA.Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
        Else
            params(4) = MelleRa.DBA.Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
        End If
        params(5) = MelleRa.DBA.Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

        count = MelleRa.DBA.Helper.ExecuteNonQuery(tran, _
                                                          CommandType.Text, _
                                                          CreateUpdateSQL(), _
                                                          params)
        Return count
    End Function

    ''' <summary>
    ''' 登録の修正を行うSQL文の作成
    ''' </summary>
    ''' <returns>SQL文</returns>
    Private Function CreateUpdateSQL() As String
        Dim sql As StringBuilder
        sql = New StringBuilder

        With sql
            .Append("UPDATE 表紙登録_特記事項208           " & vbCrLf)
            .Append("SET " & vbCrLf)
            .Append("	位置          = @Ichi,            " & vbCrLf)
            .Append("	名称          = @Name,          " & vbCrLf)
            .Append("	削除フラグ    = @DelFlg,        " & vbCrLf)
            .Append("	更新日        = @KoshinBi,      " & vbCrLf)
            .Append("	更新ユーザ    = @KoshinUser     " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            ' Because the row is found by NO, 位置 can be changed through this statement; a NO with
            ' no row updates nothing and the count is 0.
            .Append("	NO     = @No                   " & vbCrLf)
        End With
        Return sql.ToString
    End Function
#End Region

#Region "入力されたNOを元に存在チェックを行う"
    ''' <summary>
    ''' 入力されたNOを元に存在チェックを行う
    ''' </summary>
    ''' <param name="No">入力されたNO</param>
    ''' <returns>取得値</returns>
    Public Function GetName(ByVal No As String) As String
        Dim params(0) As IDataParameter
        Dim str As String = ""
        ' The query selects NO itself, so the result equals the input when the row exists and is
        ' an empty string when it does not; callers test for an empty result to check existence.
        params(0) = MelleRa.DBA.Helper.CreateHasSettedParameter("@No", No)

        Dim fname As Object = MelleRa.DBA.Helper.ExecuteScalar(MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer), _
                                                                    CommandType.Text, _
                                                                    CreateGetNameSQL(), _
                                                                    params)

        ' A missing scalar becomes an empty string here, so this method does not return Nothing.
        str = EvmeFen.Converter.ConvNullToString(fname, "")

        Return str

    End Function

    ''' <summary>
    ''' SQL文の作成　入力されたNOを元に存在チェックを行う
    ''' </summary>
    ''' <returns>SQL文</returns>
    Private Function CreateGetNameSQL() As String
        Dim sql As StringBuilder
        sql = New StringBuilder

        With sql
            ' Selecting only NO keeps the scalar result to the key column; the row's other columns
            ' are not read.
            .Append("SELECT NO FROM 表紙登録_特記事項208 " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	NO = @No " & vbCrLf)
        End With

        Return sql.ToString
    End Function
#End Region

End Class
End Namespace
