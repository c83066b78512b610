' Reads and writes rows of the 表紙登録_備考 table over the SQL Server connection that
' Helper.GetConnection("1", "外堀", "", ...) returns. Each public method pairs with a private
' Create...SQL function that builds its SQL text with a StringBuilder. The search method also
' fills a parameter list while its WHERE clause is built. Insert and Update each have an overload
' that opens its own connection and ReadCommitted transaction and then delegates to the overload
' taking a transaction. Delete and Delete2 take only a caller's transaction, so several writes can
' be committed together. The list and row reads return Nothing rather than an empty result when
' nothing matches.
Imports MelleRa
Imports MelleRa.DBA
Imports SytaVan.Entity
Imports EvmeFen

Imports System.Text


Namespace DBA
''' <summary>
''' Declares no fields, so calls share no state; the one-argument Insert and Update and the read
''' methods each call Helper.GetConnection afresh, and the transactional overloads use whatever
''' connection the given transaction belongs to.
''' </summary>
Public Class dbaHyoshiToroku_Biko
    Inherits DataAccessBase

    ''' <summary>
    ''' SelectListData: 一覧データの取得
    ''' </summary>
    ''' <returns>DataTable</returns>
    Public Function SelectListData() As DataTable

        ' 一覧データの取得
        Dim dstData As DataSet
        ' Runs the unfiltered SQL from CreateListDataSQL with no parameters, so every row of the
        ' table comes back, ordered by 位置.
        dstData = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), CommandType.Text, CreateListDataSQL)
        If IsNothing(dstData) Then GoTo NoData
        If IsNothing(dstData.Tables(0)) Then GoTo NoData
        ' A query with zero rows gives Nothing rather than an empty DataTable, so callers must
        ' test for Nothing before reading rows.
        If dstData.Tables(0).Rows.Count = 0 Then GoTo NoData
        Return dstData.Tables(0)
NoData:
        Return Nothing

    End Function


    ''' <summary>
    ''' CreateListDataSQL: 一覧データ取得のSQL
    ''' </summary>
    ''' <returns></returns>
    Private Function CreateListDataSQL() As String


        Dim pSQL As New StringBuilder
        With pSQL
            .Append("Select " & vbNewLine)
            ' "*" returns whatever columns the table has, unlike SelectListData2 and
            ' SelectUserData, which name their eight columns explicitly.
            .Append("	*    " & vbNewLine)
            .Append("From " & vbNewLine)
            .Append("	表紙登録_備考 " & vbNewLine)
            .Append("Order By " & vbNewLine)
            .Append("	位置 " & vbNewLine)
        End With
        Return pSQL.ToString()

    End Function

    ''' <summary>
    ''' SelectListData2 一覧データの取得
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SelectListData2(ByVal strName As String,
                                             ByVal bolDelFlg As Boolean,
                                             ByVal strTorokubiST As String,
                                             ByVal strTorokubiEN As String,
                                             ByVal strKoshinbiST As String,
                                             ByVal strKoshinbiEN As String,
                                             ByVal strTorokuUser As String,
                                             ByVal strKoshinUser As String) As DataTable

        ' 一覧データの取得
        Dim dstData As DataSet
        ' aryList starts empty and is filled by CreateListDataSQL2, one entry per @ placeholder it
        ' writes, so the SQL must be built before the list is turned into parameters.
        Dim aryList As New ArrayList
        Dim clsParam As New ParamController
        Dim dataParam(0) As IDataParameter

        ' SQL文の生成
        Dim strSql As String = CreateListDataSQL2(strName, bolDelFlg, strTorokubiST, strTorokubiEN, strKoshinbiST, strKoshinbiEN, strTorokuUser, strKoshinUser, aryList, clsParam)

        ' パラメータの生成
        clsParam.ConvArrayToParam(aryList, dataParam)

        ' dataParam is passed only after clsParam.ConvArrayToParam has run on the list that the
        ' SQL builder filled, so placeholders and parameters come from the same pass.
        dstData = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), CommandType.Text,
                                        strSql,
                                        dataParam)

        If IsNothing(dstData) Then GoTo NoData
        If IsNothing(dstData.Tables(0)) Then GoTo NoData
        If dstData.Tables(0).Rows.Count = 0 Then GoTo NoData
        Return dstData.Tables(0)
NoData:
        Return Nothing

    End Function


    ''' <summary>
    ''' CreateListDataSQL2: 一覧データ取得のSQL
    ''' </summary>
    ''' <returns></returns>
    Private Function CreateListDataSQL2(ByVal strName As String,
                                       ByVal bolDelFlg As Boolean,
                                       ByVal strTorokubiST As String,
                                       ByVal strTorokubiEN As String,
                                       ByVal strKoshinbiST As String,
                                       ByVal strKoshinbiEN As String,
                                       ByVal strTorokuUser As String,
                                       ByVal strKoshinUser As String,
                                       ByRef ArySearch As ArrayList,
                                       ByRef clsParam As ParamController) As String


        Dim pSQL As New StringBuilder
        With pSQL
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
            .Append("	表紙登録_備考 " & vbNewLine)

            ' Where 句の生成
            .Append("Where " & vbNewLine)
            ' Excludes rows whose NO is an empty string and gives the WHERE clause a first
            ' condition, so each optional filter below can begin with AND without checking whether
            ' it is the first.
            .Append("   (NO <> '')          " & vbNewLine)

            ' 名称
            If strName <> Nothing Then
                ' Added only when strName is neither Nothing nor "", because VB treats a Nothing
                ' string as equal to ""; the value is wrapped in %, so "abc" becomes "%abc%" and
                ' matches any 名称 containing abc.
                .Append(" AND " & vbNewLine)
                .Append("	名称 like @strName  " & vbNewLine)

                clsParam.AttachParameter(ArySearch, "@strName", "%" & strName & "%")

            End If

            ' 削除フラグ
            .Append(" AND " & vbNewLine)
            ' This condition is always added, so a search returns only deleted rows or only live
            ' rows, never both, depending on bolDelFlg.
            .Append("  (削除フラグ = @bolDelFlg) " & vbNewLine)
            clsParam.AttachParameter(ArySearch, "@bolDelFlg", bolDelFlg)

            ' 登録日
            If strTorokubiST <> Nothing Or strTorokubiEN <> Nothing Then
                ' One AND is written for the whole date block, and then exactly one of the three
                ' cases below adds its condition; with both bounds empty the block is skipped and
                ' 登録日 is not filtered.
                .Append(" AND " & vbNewLine)
                ' CONVERT style 111 turns 登録日 into yyyy/mm/dd text, so the bound is compared as a
                ' string and must be given in the same zero-padded form to compare correctly.
                If strTorokubiST <> Nothing And strTorokubiEN = Nothing Then
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) " & vbNewLine)
                    clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)
                End If
                ' Only an end bound: rows up to and including that day pass, since the time of day
                ' is dropped by the conversion.
                If strTorokubiST = Nothing And strTorokubiEN <> Nothing Then
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) " & vbNewLine)
                    clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)
                End If
                ' Both bounds give an inclusive range; for example, the same day as start and end
                ' keeps only rows registered on that day.
                If strTorokubiST <> Nothing And strTorokubiEN <> Nothing Then
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) " & vbNewLine)
                    .Append("AND " & vbNewLine)
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) " & vbNewLine)
                    clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)
                    clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)
                End If
            End If

            ' 更新日
            If strKoshinbiST <> Nothing Or strKoshinbiEN <> Nothing Then
                ' Same three-case pattern as the 登録日 block, applied to 更新日 with its own parameter
                ' names; a row whose 更新日 is NULL fails any of these comparisons and drops out once
                ' a bound is given.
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

            ' 登録ユーザ
            If strTorokuUser <> Nothing Then
                ' Substring match on the registering user, built like the name filter; skipped
                ' when strTorokuUser is Nothing or "".
                .Append(" AND " & vbNewLine)
                .Append("	登録ユーザ like @strTorokuUser  " & vbNewLine)

                clsParam.AttachParameter(ArySearch, "@strTorokuUser", "%" & strTorokuUser & "%")

            End If

            ' 更新ユーザ
            If strKoshinUser <> Nothing Then
                ' Substring match on the last updating user; skipped when strKoshinUser is Nothing
                ' or "".
                .Append(" AND " & vbNewLine)
                .Append("	更新ユーザ like @strKoshinUser  " & vbNewLine)

                clsParam.AttachParameter(ArySearch, "@strKoshinUser", "%" & strKoshinUser & "%")

            End If

            ' ORDER BY must come after every optional condition, so it is appended last.
            .Append("   ORDER BY       " & vbNewLine)
            .Append("            位置    " & vbNewLine)

        End With

        Return pSQL.ToString()

    End Function

    ''' <summary>
    ''' SelectUserData: データ取得
    ''' </summary>
    ''' <param name="Meisyo">名称</param>
    ''' <returns>Entity</returns>
    Public Function SelectUserData(ByVal Meisyo As String) As entityMast

        ' データの取得
        Dim dstData As DataSet
        ' The name is bound as @Meisyo, matching the placeholder in CreateUserDataSQL, and the
        ' WHERE clause compares 名称 exactly, with no wildcards.
        Dim pParam As IDataParameter = Helper.CreateHasSettedParameter("@Meisyo", Meisyo)
        dstData = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), CommandType.Text, CreateUserDataSQL, pParam)
        If IsNothing(dstData) Then GoTo NoData
        If IsNothing(dstData.Tables(0)) Then GoTo NoData
        If dstData.Tables(0).Rows.Count = 0 Then GoTo NoData
        ' If several rows share the name, only the first one returned is converted; the rest are
        ' ignored.
        Return ConvertDataSetToEntity(dstData.Tables(0))
NoData:
        Return Nothing

    End Function


    ''' <summary>
    ''' CreateUserDataSQL: データ取得のSQL
    ''' </summary>
    ''' <returns></returns>
    Private Function CreateUserDataSQL() As String

        Dim pSQL As New StringBuilder
        With pSQL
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
            .Append("	dbo.表紙登録_備考 " & vbNewLine)
            .Append("Where " & vbNewLine)
            .Append("	名称 = @Meisyo " & vbNewLine)

        End With

        Return pSQL.ToString()

    End Function

    ''' <summary>
    ''' ConvertDataSetToEntity: データセットをエンティティに変換
    ''' </summary>
    ''' <param name="dt">データセット</param>
    ''' <returns>Entity</returns>
    Private Function ConvertDataSetToEntity(ByVal dt As DataTable) As entityMast

        Dim entity As New entityMast
        Dim ponRow As DataRow
        With entity
            ' Callers have already checked that the table has at least one row, so index 0 exists
            ' here.
            ponRow = dt.Rows(0) ' 1行目のみ
            .No = Converter.ConvNullToString(ponRow("No"), "")
            .Ichi = Converter.ConvNullToString(ponRow("位置"), "")
            .Meisyo = Converter.ConvNullToString(ponRow("名称"), "")
            If Not IsDBNull(ponRow("登録日")) Then
                ' Dates are written as yyyy/MM/dd text; a NULL column skips the assignment and
                ' leaves the entity's property at its initial value.
                .TorokuBi = Converter.ConvDateToString(ponRow("登録日"), "yyyy/MM/dd", CStr(DateTime.MinValue))
            End If
            If Not IsDBNull(ponRow("更新日")) Then
                .KoshinBi = Converter.ConvDateToString(ponRow("更新日"), "yyyy/MM/dd", CStr(DateTime.MinValue))
            End If
            ' A NULL flag counts as not deleted (0).
            If IsDBNull(ponRow("削除フラグ")) Then
                .DelFlg = 0
            Else
                ' "False" maps to 0 and every other value, "True" included, maps to 1, so any
                ' unexpected flag value is treated as deleted.
                Select Case ponRow("削除フラグ")
                    Case Is = "False" : .DelFlg = 0
                    Case Is = "True" : .DelFlg = 1
                    Case Else : .DelFlg = 1
                End Select
            End If
            .TorokuUser = Converter.ConvNullToString(ponRow("登録ユーザ"), "")
            .KoshinUser = Converter.ConvNullToString(ponRow("更新ユーザ"), "")

        End With
        Return entity

    End Function


    ''' <summary>
    ''' Insert: データ追加
    ''' </summary>
    ''' <param name="entity">エンティティ</param>
    ''' <returns>追加件数</returns>
    Public Function Insert(ByVal entity As entityMast) As Integer

        Dim connect As IDbConnection
        Dim intRseult As Integer = 0
        ' This overload owns the connection and transaction from start to finish; use Insert(tran,
        ' entity) instead to add the row inside a larger transaction.
        connect = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
        Dim tran As IDbTransaction = Nothing
        Try
            connect.Open()
            tran = connect.BeginTransaction(IsolationLevel.ReadCommitted)


            ' The row count is taken from the transactional overload and is only returned after
            ' Commit succeeds.
            intRseult = Insert(tran, entity)
            tran.Commit()

        Catch ex As Exception
            ' tran is still Nothing if Open or BeginTransaction threw, so Rollback is only tried
            ' once a transaction exists; Throw then rethrows the original exception.
            If Not IsNothing(tran) Then
                tran.Rollback()
            End If
            Throw
        Finally
            ' The transaction is disposed before its connection, and both are disposed on success
            ' and on failure alike.
            If Not IsNothing(tran) Then tran.Dispose()
            If Not IsNothing(connect) Then connect.Dispose()
        End Try

        Return intRseult

    End Function
    ''' <summary>
    ''' Insert: データ追加
    ''' </summary>
    ''' <param name="tran">トランザクション</param>
    ''' <param name="entity">エンティティ</param>
    ''' <returns>追加件数</returns>
    Public Function Insert(ByVal tran As IDbTransaction, ByVal entity As entityMast) As Integer

        ' Seven parameters for the seven placeholders of CreateInsertSQL; NO is neither a column
        ' nor a parameter here.
        Dim pParam(6) As IDataParameter
        pParam(0) = Helper.CreateHasSettedParameter("Ichi", entity.Ichi)
        pParam(1) = Helper.CreateHasSettedParameter("Name", entity.Meisyo)
        pParam(2) = Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg)
        ' The registration date is passed as it is; as in Update, an unset update date is written
        ' as NULL.
        pParam(3) = Helper.CreateHasSettedParameter("TorokuBi", entity.TorokuBi)
        If entity.KoshinBi = Nothing Then
            pParam(4) = Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
        Else
            pParam(4) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
        End If
        pParam(5) = Helper.CreateHasSettedParameter("TorokuUser", entity.TorokuUser)
        pParam(6) = Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)
        ' Runs on the transaction's own connection and returns the count that ExecuteNonQuery
        ' reports; nothing is committed here.
        Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateInsertSQL, pParam)

    End Function

    ''' <summary>
    ''' CreateInsertSQL: データ登録のSQL
    ''' </summary>
    ''' <returns></returns>
    Private Function CreateInsertSQL() As String

        Dim pSQL As New StringBuilder
        With pSQL
            ' The column order must stay in step with the VALUES list below, which is matched by
            ' position.
            .Append("INSERT INTO 表紙登録_備考 " & vbNewLine)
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
        Return pSQL.ToString()

    End Function

    ''' <summary>
    ''' Delete: データ削除
    ''' </summary>
    ''' <param name="tran">トランザクション</param>
    ''' <param name="entity">エンティティ</param>
    ''' <returns>削除件数</returns>
    Public Function Delete(ByVal tran As IDbTransaction, ByVal entity As entityMast) As Integer

        Dim pParam(0) As IDataParameter
        ' Removes at most the rows whose NO equals entity.No; no other entity field is read.
        pParam(0) = Helper.CreateHasSettedParameter("@No", entity.No)
        Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL, pParam)

    End Function

    ''' <summary>
    ''' CreateDeleteSQL: データ削除のSQL
    ''' </summary>
    ''' <returns></returns>
    Private Function CreateDeleteSQL() As String

        Dim pSQL As New StringBuilder
        With pSQL
            .Append("DELETE FROM 表紙登録_備考 " & vbNewLine)
            .Append("WHERE " & vbNewLine)
            ' If no row has this NO, nothing is deleted and the returned count is 0.
            .Append("	NO = @No " & vbNewLine)
        End With
        Return pSQL.ToString()

    End Function

    ''' <summary>
    ''' Delete2: 位置によるデータ削除
    ''' </summary>
    ''' <param name="tran">トランザクション</param>
    ''' <param name="entity">エンティティ</param>
    ''' <returns>削除件数</returns>
    Public Function Delete2(ByVal tran As IDbTransaction, ByVal entity As entityMast) As Integer

        Dim pParam(0) As IDataParameter
        ' Only entity.Ichi is used, so every row sharing that 位置 is removed, which can be more
        ' than one.
        pParam(0) = Helper.CreateHasSettedParameter("@Ichi", entity.Ichi)
        Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL2, pParam)

    End Function

    ''' <summary>
    ''' CreateDeleteSQL2: 位置によるデータ削除のSQL
    ''' </summary>
    ''' <returns></returns>
    Private Function CreateDeleteSQL2() As String

        Dim pSQL As New StringBuilder
        With pSQL
            .Append("DELETE FROM 表紙登録_備考 " & vbNewLine)
            .Append("WHERE " & vbNewLine)
            ' Matching on 位置 instead of NO is the only difference from CreateDeleteSQL.
            .Append("	位置 = @Ichi " & vbNewLine)
        End With
        Return pSQL.ToString()

    End Function

    ''' <summary>
    ''' Update: データ更新
    ''' </summary>
    ''' <param name="entity">エンティティ</param>
    ''' <returns>更新件数</returns>
    Public Function Update(ByVal entity As entityMast) As Integer

        Dim connect As IDbConnection
        Dim intResult As Integer = 0
        ' Same open, transaction, commit, rollback and dispose sequence as the one-argument
        ' Insert.
        connect = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
        Dim tran As IDbTransaction = Nothing
        Try
            connect.Open()
            tran = connect.BeginTransaction(IsolationLevel.ReadCommitted)

            intResult = Update(tran, entity)
            tran.Commit()

        Catch ex As Exception
            If Not IsNothing(tran) Then
                tran.Rollback()
            End If
            Throw
        Finally
            If Not IsNothing(tran) Then tran.Dispose()
            If Not IsNothing(connect) Then connect.Dispose()
        End Try

        Return intResult

    End Function

    ''' <summary>
    ''' Update: データ更新
    ''' </summary>
    ''' <param name="tran">トランザクション</param>
    ''' <param name="entity">エンティティ</param>
    ''' <returns>更新件数</returns>
    Public Function Update(ByVal tran As IDbTransaction, ByVal entity As entityMast) As Integer

        ' Six parameters; 登録日 and 登録ユーザ are not among them, so an update never changes the
        ' registration date or user.
        Dim pParam(5) As IDataParameter
        pParam(0) = Helper.CreateHasSettedParameter("No", entity.No)
        pParam(1) = Helper.CreateHasSettedParameter("Ichi", entity.Ichi)
        pParam(2) = Helper.CreateHasSettedParameter("Name", entity.Meisyo)
        pParam(3) = Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg)
        ' As in Insert, an unset update date is sent as DBNull.Value so that 更新日 becomes NULL.
        If entity.KoshinBi = Nothing Then
            pParam(4) = Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
        Else
            pParam(4) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
        End If

        pParam(5) = Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)
        Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL, pParam)

    End Function

    ''' <summary>
    ''' CreateUpdateSQL: データ更新のSQL
    ''' </summary>
    ''' <returns></returns>
    Private Function CreateUpdateSQL() As String

        Dim pSQL As New StringBuilder
        With pSQL
            .Append("UPDATE 表紙登録_備考           " & vbNewLine)
            .Append("SET " & vbNewLine)
            .Append("	位置          = @Ichi,            " & vbNewLine)
            .Append("	名称          = @Name,          " & vbNewLine)
            .Append("	削除フラグ    = @DelFlg,        " & vbNewLine)
            .Append("	更新日        = @KoshinBi,      " & vbNewLine)
            .Append("	更新ユーザ    = @KoshinUser     " & vbNewLine)
            .Append("WHERE " & vbNewLine)
            ' The row is found by NO, so a 0 result means no row had entity.No and nothing was
            ' changed.
            .Append("	NO     = @No                   " & vbNewLine)

        End With
        Return pSQL.ToString()

    End Function

    ''' <summary>
    ''' GetName: Noの取得
    ''' </summary>
    ''' <param name="No">No</param>
    Public Function GetName(ByVal No As String) As String

        Dim pParam(0) As IDataParameter
        pParam(0) = Helper.CreateHasSettedParameter("@No", No)
        ' The scalar result is passed through Converter.ConvNullToString with "" as the fallback,
        ' so the call gives back the stored NO when a row matches and "" when none does.
        Dim retStr As String = Converter.ConvNullToString(Helper.ExecuteScalar(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer),
                                                CommandType.Text,
                                                CreateGetNameSQL,
                                                pParam), "")
        Return retStr

    End Function

    ''' <summary>
    ''' CreateGetNameSQL: データ取得のSQL
    ''' </summary>
    ''' <returns></returns>
    Private Function CreateGetNameSQL() As String

        Dim pSQL As New StringBuilder
        With pSQL
            ' Selects NO itself rather than 名称, so the query acts as an existence check on NO.
            .Append("SELECT NO FROM 表紙登録_備考 " & vbNewLine)
            .Append("WHERE " & vbNewLine)
            .Append("	NO = @No " & vbNewLine)
        End With
        Return pSQL.ToString()

    End Function

End Class
End Namespace
