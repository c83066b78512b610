' Reads and writes rows of the 表紙登録_構造 table in one SQL Server database through the inherited
' Helper. Each public method pairs with a private builder that returns fixed SQL text, and every
' caller-supplied value is passed as a parameter rather than concatenated into that text. Reads
' return a DataTable or one row mapped onto Entity.entityMast, and they return Nothing instead of
' an empty table when nothing matches. Insert and Update each have a standalone overload that
' opens its own connection and transaction, and a transactional overload that a caller can combine
' with Delete or Delete2 inside one shared transaction.
Imports MelleRa.DBA
Imports EvmeFen

Namespace DBA
''' <summary>
''' Holds no fields of its own; each method asks Helper for a connection per call, so calls share no
''' state through the instance.
''' </summary>
Public Class dbaHyoshiToroku_Kouzou
    Inherits DataAccessBase

    ''' <summary>
    ''' 全ての表紙登録_構造テーブルデータを取得する
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SelectListData() As DataTable
        ' Runs the fixed full-table query with no parameters.
        Dim ds As DataSet = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), _
                                                  CommandType.Text, _
                                                  CreateListDataSQL())
        ' The first table is returned only when it holds at least one row; an empty table, like a
        ' missing DataSet, yields Nothing, so callers must test for Nothing rather than
        ' Rows.Count.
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
    ''' Builds a query for every row and column, sorted by 位置 ascending; the vbCrLf fragments only
    ''' affect layout.
    ''' </summary>
    Private Function CreateListDataSQL() As String
        Dim strSQL As New Text.StringBuilder

        With strSQL
            .Append("Select ")
            .Append(vbCrLf)
            .Append("	*    ")
            .Append(vbCrLf)
            .Append("From ")
            .Append(vbCrLf)
            .Append("	表紙登録_構造 ")
            .Append(vbCrLf)
            .Append("Order By ")
            .Append(vbCrLf)
            .Append("	位置 ")
            .Append(vbCrLf)
        End With

        Return strSQL.ToString
    End Function

    ''' <summary>
    ''' Filters the table by optional conditions: an empty or Nothing string switches its condition
    ''' off, while bolDelFlg is always applied.
    ''' </summary>
    Public Function SelectListData2(ByVal strName As String, _
                                    ByVal bolDelFlg As Boolean, _
                                    ByVal strTorokubiST As String, _
                                    ByVal strTorokubiEN As String, _
                                    ByVal strKoshinbiST As String, _
                                    ByVal strKoshinbiEN As String, _
                                    ByVal strTorokuUser As String, _
                                    ByVal strKoshinUser As String) As DataTable
        Dim ds As DataSet
        ' pcon collects parameter entries into ParamList; SqlParams starts with one slot and is
        ' handed to ConvArrayToParam together with that list.
        Dim pcon As New MelleRa.ParamController()
        Dim ParamList As New ArrayList
        Dim SqlParams(0) As IDataParameter
        Dim sql As String

        ' CreateListDataSQL2 fills ParamList as a side effect while it writes the SQL, so it has
        ' to run before ConvArrayToParam reads that list.
        sql = CreateListDataSQL2(strName, bolDelFlg, strTorokubiST, strTorokubiEN, strKoshinbiST, strKoshinbiEN, _
                                 strTorokuUser, strKoshinUser, ParamList, pcon)
        pcon.ConvArrayToParam(ParamList, SqlParams)

        ds = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), _
                                   CommandType.Text, _
                                   sql, _
                                   SqlParams)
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
    ''' Returns the SQL text and, through ArySearch, adds one parameter entry for each placeholder
    ''' it writes, so the text and the parameters are produced by the same branches and stay
    ''' matched.
    ''' </summary>
    Private Function CreateListDataSQL2(ByVal strName As String, _
                                        ByVal bolDelFlg As Boolean, _
                                        ByVal strTorokubiST As String, _
                                        ByVal strTorokubiEN As String, _
                                        ByVal strKoshinbiST As String, _
                                        ByVal strKoshinbiEN As String, _
                                        ByVal strTorokuUser As String, _
                                        ByVal strKoshinUser As String, _
                                        ByRef ArySearch As ArrayList, _
                                        ByRef clsParam As MelleRa.ParamController) As String
        Dim strSQL As New Text.StringBuilder

        With strSQL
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
            .Append("	表紙登録_構造 ")
            .Append(vbCrLf)
            .Append("Where ")
            .Append(vbCrLf)
            ' (NO <> '') is a fixed first condition, so every optional filter below can begin with
            ' AND without tracking whether it is the first one.
            .Append("   (NO <> '')          ")
            .Append(vbCrLf)

            ' In Visual Basic a String compared with Nothing counts an empty string as equal, so
            ' both Nothing and "" leave the name filter out.
            If strName <> Nothing Then
                .Append(" AND ")
                .Append(vbCrLf)
                .Append("	名称 like @strName  ")
                .Append(vbCrLf)

                ' Wrapping the value in % makes this a substring search: an argument of ab matches
                ' any 名称 containing ab, and % or _ typed by the user also act as LIKE wildcards.
                clsParam.AttachParameter(ArySearch, "@strName", "%" & strName & "%")
            End If

            .Append(" AND ")
            .Append(vbCrLf)
            .Append("  (削除フラグ = @bolDelFlg) ")
            .Append(vbCrLf)

            ' Unlike the other filters, deletion state is always applied, so a search returns
            ' either deleted rows or live rows, never both.
            clsParam.AttachParameter(ArySearch, "@bolDelFlg", bolDelFlg)

            ' The outer test writes one AND for the registration-date group; then exactly one of
            ' the three inner branches writes its condition, chosen by which bounds are given.
            If Not (strTorokubiST = Nothing) Or Not (strTorokubiEN = Nothing) Then
                .Append(" AND ")
                .Append(vbCrLf)

                If Not (strTorokubiST = Nothing) And (strTorokubiEN = Nothing) Then
                    ' CONVERT style 111 renders 登録日 as yyyy/mm/dd text, and varchar(10) plus
                    ' SUBSTRING keep only those ten characters, dropping the time. The comparison
                    ' is therefore between strings, so a bound must use the same zero-padded
                    ' yyyy/MM/dd form to order correctly.
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) ")
                    .Append(vbCrLf)

                    clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)
                End If

                If (strTorokubiST = Nothing) And Not (strTorokubiEN = Nothing) Then
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) ")
                    .Append(vbCrLf)

                    clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)
                End If

                ' With both bounds the range is inclusive at each end because both sides are cut
                ' to the day: a row registered late on the end day still passes the <= test.
                If Not (strTorokubiST = Nothing) And Not (strTorokubiEN = Nothing) Then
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

            ' The same three-way choice as the registration-date group, applied to 更新日 with its
            ' own parameter names.
            If Not (strKoshinbiST = Nothing) Or Not (strKoshinbiEN = Nothing) Then
                .Append(" AND ")
                .Append(vbCrLf)

                If Not (strKoshinbiST = Nothing) And (strKoshinbiEN = Nothing) Then
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinbiST) ")
                    .Append(vbCrLf)

                    clsParam.AttachParameter(ArySearch, "@strKoshinbiST", strKoshinbiST)
                End If

                If (strKoshinbiST = Nothing) And Not (strKoshinbiEN = Nothing) Then
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinbiEN) ")
                    .Append(vbCrLf)

                    clsParam.AttachParameter(ArySearch, "@strKoshinbiEN", strKoshinbiEN)
                End If

                If Not (strKoshinbiST = Nothing) And Not (strKoshinbiEN = Nothing) Then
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

            ' The user filters are substring LIKE matches in the same way as the name filter, and
            ' they are skipped for Nothing or empty input.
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

            ' Sorting by 位置 keeps this list in the same order as SelectListData.
            .Append("   ORDER BY       ")
            .Append(vbCrLf)
            .Append("            位置    ")
            .Append(vbCrLf)
        End With

        Return strSQL.ToString
    End Function

    ''' <summary>
    ''' ユーザーデータを取得する
    ''' </summary>
    ''' <param name="Meisyo">名称</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SelectUserData(ByVal Meisyo As String) As Entity.entityMast
        Dim Param As IDataParameter
        Dim ds As DataSet

        ' Matches 名称 exactly with =, so no wildcard wrapping is applied here, unlike
        ' SelectListData2.
        Param = Helper.CreateHasSettedParameter("@Meisyo", Meisyo)
        ds = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), _
                                   CommandType.Text, _
                                   CreateUserDataSQL(), _
                                   Param)
        If Not IsNothing(ds) Then
            If Not IsNothing(ds.Tables(0)) Then
                If ds.Tables(0).Rows.Count <> 0 Then
                    ' Only the first returned row is converted. If several rows share the same 名称
                    ' the others are ignored, and which one comes first is not fixed, because the
                    ' query has no ORDER BY.
                    Return ConvertDataSetToEntity(ds.Tables(0))
                End If
            End If
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' ユーザーデータ取得用のＳＱＬ文(Select文)を作成する
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CreateUserDataSQL() As String
        Dim strSQL As New Text.StringBuilder

        With strSQL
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
            .Append("	dbo.表紙登録_構造 ")
            .Append(vbCrLf)
            .Append("Where ")
            .Append(vbCrLf)
            .Append("	名称 = @Meisyo ")
            .Append(vbCrLf)
        End With

        Return strSQL.ToString
    End Function

    ''' <summary>
    ''' データテーブルをエンティティへ変換する
    ''' </summary>
    ''' <param name="dt">データテーブル</param>
    ''' <returns></returns>
    ''' <remarks>nullの場合は空文字に変換</remarks>
    Private Function ConvertDataSetToEntity(ByVal dt As DataTable) As Entity.entityMast
        Dim entity As New Entity.entityMast
        Dim dr As DataRow

        ' Rows(0) is read without checking the count, so callers must pass a table with at least
        ' one row, as SelectUserData does.
        dr = dt.Rows(0)

        With entity
            .No = Converter.ConvNullToString(dr("No"), "")
            .Ichi = Converter.ConvNullToString(dr("位置"), "")
            .Meisyo = Converter.ConvNullToString(dr("名称"), "")

            ' A null date is skipped, leaving TorokuBi and KoshinBi at whatever value the new
            ' entity starts with. A present value is passed through ConvDateToString with the
            ' yyyy/MM/dd format and then parsed back with CDate.
            If Not IsDBNull(dr("登録日")) Then
                .TorokuBi = CDate(Converter.ConvDateToString(CDate(dr("登録日")), "yyyy/MM/dd", CStr(Date.MinValue)))
            End If

            If Not IsDBNull(dr("更新日")) Then
                .KoshinBi = CDate(Converter.ConvDateToString(CDate(dr("更新日")), "yyyy/MM/dd", CStr(Date.MinValue)))
            End If

            ' DBNull and a value matching "False" give 0; "True" and any other value give 1, so an
            ' unexpected value is read as deleted.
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
                End Select
            End If

            .TorokuUser = Converter.ConvNullToString(dr("登録ユーザ"), "")
            .KoshinUser = Converter.ConvNullToString(dr("更新ユーザ"), "")
        End With

        Return entity
    End Function

    ''' <summary>
    ''' 汎用データをデータベースに登録する
    ''' </summary>
    ''' <param name="entity">汎用エンティティ</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Insert(ByVal entity As Entity.entityMast) As Integer
        Dim cn As IDbConnection
        Dim intRes As Integer = 0

        cn = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
        Dim tran As IDbTransaction = Nothing

        Try
            cn.Open()
            ' On any exception the transaction is rolled back and the exception is rethrown
            ' unchanged; Finally disposes the transaction and the connection whether or not the
            ' commit ran.
            tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)
            ' Delegates to the transactional overload so the statement text and parameters live in
            ' one place; its result is returned unchanged.
            intRes = Insert(tran, entity)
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

        Return intRes
    End Function

    ''' <summary>
    ''' 汎用データをデータベースに登録する
    ''' </summary>
    ''' <param name="tran">トランザクション</param>
    ''' <param name="entity">汎用エンティティ</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Insert(ByVal tran As IDbTransaction, ByVal entity As Entity.entityMast) As Integer
        ' Seven parameters, one for each placeholder in CreateInsertSQL. NO is not among them, so
        ' the insert never supplies a NO value. This overload neither commits nor rolls back; that
        ' is left to the owner of tran.
        Dim Params(6) As IDataParameter

        Params(0) = Helper.CreateHasSettedParameter("Ichi", entity.Ichi)
        Params(1) = Helper.CreateHasSettedParameter("Name", entity.Meisyo)
        Params(2) = Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg)
        Params(3) = Helper.CreateHasSettedParameter("TorokuBi", entity.TorokuBi)
        ' A KoshinBi equal to Nothing, the default value of its type, is sent as DBNull, so the
        ' column is stored as null instead of that default; TorokuBi gets no such check.
        If entity.KoshinBi = Nothing Then
            Params(4) = Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
        Else
            Params(4) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
        End If
        Params(5) = Helper.CreateHasSettedParameter("TorokuUser", entity.TorokuUser)
        Params(6) = Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

        Return Helper.ExecuteNonQuery(tran, _
                                      CommandType.Text, _
                                      CreateInsertSQL(), _
                                      Params)
    End Function

    ''' <summary>
    ''' 汎用データを登録するSQL文（Insert文）を作成する
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CreateInsertSQL() As String
        Dim strSQL As New Text.StringBuilder

        With strSQL
            ' The column list and the VALUES list are matched by position, not by parameter name,
            ' so their order must stay aligned when a column is added or moved.
            .Append("INSERT INTO 表紙登録_構造 ")
            .Append(vbCrLf)
            .Append("( ")
            .Append(vbCrLf)
            .Append("	位置,               ")
            .Append(vbCrLf)
            .Append("	名称,             ")
            .Append(vbCrLf)
            .Append("	削除フラグ,       ")
            .Append(vbCrLf)
            .Append("	登録日,           ")
            .Append(vbCrLf)
            .Append("	更新日,           ")
            .Append(vbCrLf)
            .Append("	登録ユーザ,       ")
            .Append(vbCrLf)
            .Append("	更新ユーザ        ")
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

        Return strSQL.ToString
    End Function

    ''' <summary>
    ''' 汎用データを削除する
    ''' </summary>
    ''' <param name="tran">トランザクション</param>
    ''' <param name="entity">汎用エンティティ</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Delete(ByVal tran As IDbTransaction, ByVal entity As Entity.entityMast) As Integer
        Dim Params(0) As IDataParameter

        ' Removes the row whose NO matches inside the caller's transaction; the caller decides
        ' whether to commit.
        Params(0) = Helper.CreateHasSettedParameter("@No", entity.No)

        Return Helper.ExecuteNonQuery(tran, _
                                      CommandType.Text, _
                                      CreateDeleteSQL(), _
                                      Params)
    End Function

    ''' <summary>
    ''' データベース内からデータを削除するSQL文（Delete文）を作成する
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CreateDeleteSQL() As String
        Dim strSQL As New Text.StringBuilder

        With strSQL
            .Append("DELETE FROM 表紙登録_構造 ")
            .Append(vbCrLf)
            .Append("WHERE ")
            .Append(vbCrLf)
            .Append("	NO = @No ")
            .Append(vbCrLf)
        End With

        Return strSQL.ToString
    End Function

    ''' <summary>
    ''' 汎用データを削除する2
    ''' </summary>
    ''' <param name="tran">トランザクション</param>
    ''' <param name="entity">汎用エンティティ</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Delete2(ByVal tran As IDbTransaction, ByVal entity As Entity.entityMast) As Integer
        Dim Params(0) As IDataParameter

        ' Deletes by 位置 rather than by NO, so every row sharing that position is removed in the
        ' caller's transaction.
        Params(0) = Helper.CreateHasSettedParameter("@Ichi", entity.Ichi)

        Return Helper.ExecuteNonQuery(tran, _
                                      CommandType.Text, _
                                      CreateDeleteSQL2(), _
                                      Params)
    End Function

    ''' <summary>
    ''' データベース内からデータを削除するSQL文（Delete文）を作成する
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CreateDeleteSQL2() As String
        Dim strSQL As New Text.StringBuilder

        With strSQL
            .Append("DELETE FROM 表紙登録_構造 ")
            .Append(vbCrLf)
            .Append("WHERE ")
            .Append(vbCrLf)
            .Append("	位置 = @Ichi ")
            .Append(vbCrLf)
        End With

        Return strSQL.ToString
    End Function

    ''' <summary>
    ''' 汎用データを更新する
    ''' </summary>
    ''' <param name="entity">汎用エンティティ</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Update(ByVal entity As Entity.entityMast) As Integer
        Dim cn As IDbConnection
        Dim intRes As Integer = 0

        cn = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
        Dim tran As IDbTransaction = Nothing

        Try
            cn.Open()
            ' Follows the same connection, transaction, rollback and dispose pattern as the
            ' standalone Insert, wrapping the transactional Update.
            tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)
            intRes = Update(tran, entity)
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

        Return intRes
    End Function

    ''' <summary>
    ''' 汎用データを更新する
    ''' </summary>
    ''' <param name="tran">トランザクション</param>
    ''' <param name="entity">汎用エンティティ</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Update(ByVal tran As IDbTransaction, ByVal entity As Entity.entityMast) As Integer
        ' Six parameters. 登録日 and 登録ユーザ are not in the SET list, so the registration date and user
        ' written at insert stay as they were.
        Dim Params(5) As IDataParameter

        Params(0) = Helper.CreateHasSettedParameter("No", entity.No)
        Params(1) = Helper.CreateHasSettedParameter("Ichi", entity.Ichi)
        Params(2) = Helper.CreateHasSettedParameter("Name", entity.Meisyo)
        Params(3) = Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg)
        ' The same null handling for KoshinBi as in Insert.
        If entity.KoshinBi = Nothing Then
            Params(4) = Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
        Else
            Params(4) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
        End If
        Params(5) = Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

        Return Helper.ExecuteNonQuery(tran, _
                                      CommandType.Text, _
                                      CreateUpdateSQL(), _
                                      Params)
    End Function

    ''' <summary>
    ''' データを更新するSQL文（Update文）を作成する
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CreateUpdateSQL() As String
        Dim strSQL As New Text.StringBuilder

        With strSQL
            .Append("UPDATE 表紙登録_構造           ")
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
            ' NO identifies the row; if it matches nothing, the statement changes no rows rather
            ' than failing.
            .Append("	NO     = @No                   ")
            .Append(vbCrLf)
        End With

        Return strSQL.ToString
    End Function

    Public Function GetName(ByVal No As String) As String
        Dim Params(0) As IDataParameter

        Params(0) = Helper.CreateHasSettedParameter("@No", No)

        ' The query selects NO itself, so a hit returns the same key that was passed in. The
        ' scalar result goes through ConvNullToString with "" as its default.
        Dim strName As String = Converter.ConvNullToString(Helper.ExecuteScalar(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), _
                                                                                CommandType.Text, _
                                                                                CreateGetNameSQL(), _
                                                                                Params), "")

        Return strName
    End Function

    ''' <summary>
    ''' Uses the NO column as both the filter and the returned value.
    ''' </summary>
    Private Function CreateGetNameSQL() As String
        Dim strSQL As New Text.StringBuilder

        With strSQL
            .Append("SELECT NO FROM 表紙登録_構造 ")
            .Append(vbCrLf)
            .Append("WHERE ")
            .Append(vbCrLf)
            .Append("	NO = @No ")
            .Append(vbCrLf)
        End With

        Return strSQL.ToString
    End Function

End Class
End Namespace
