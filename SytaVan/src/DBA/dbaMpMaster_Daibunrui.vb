' Reads and writes rows of the 大分類名マスタ table over the SQL Server connection obtained with the
' "MPマスタ" arguments. Each public method gets its own connection, and each pairs with a private
' Create*SQL function that returns the statement text. Read methods return the first result table
' (or one entity built from its first row) only when rows exist, otherwise Nothing. The Insert and
' Update overloads that take only an entity open a connection, begin a ReadCommitted transaction
' and delegate to the overload taking a transaction. The Delete methods take only a transaction,
' so the caller must commit or roll back.
Option Explicit On
Imports Microsoft.VisualBasic
Imports MelleRa
Imports MelleRa.DBA.Helper
Imports EvmeFen.Converter
Imports System.Text
Imports System


Namespace DBA
''' <summary>
''' The class declares no fields, so no state carries over between calls; every method works only
''' from its arguments and a freshly obtained connection.
''' </summary>
Public Class dbaMpMaster_Daibunrui
    Inherits MelleRa.DBA.DataAccessBase

#Region "データ取得 処理"
    '--------------------------------------------------------------------
    '   大分類名データ取得：Public関数.
    '   【引数】
    '       無し
    '   【戻り値】
    '       DataTable：取得データ
    '       Nothingの場合は、該当データ無し、またはエラー発生.
    '--------------------------------------------------------------------
    Public Function SelectListData() As DataTable

        ' Every method in this class passes these same four arguments, so all statements here
        ' target the same database.
        Dim con As IDbConnection = GetConnection("1", "MPマスタ", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
        Dim ds As DataSet

        ' The statement has no parameters, so the overload without a parameter array is used.
        ds = ExecuteDataset(con, CommandType.Text, CreateListDataSQL())
        ' A missing DataSet and a first table with zero rows both end in Nothing below.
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
    ''' Selects all columns with *, so the returned columns follow the table definition, unlike
    ''' SelectListData2, which names eight columns. Rows come back sorted by 位置.
    ''' </summary>
    Private Function CreateListDataSQL() As String

        Dim sbSQL As New StringBuilder

        With sbSQL
            .Append("Select " & vbCrLf)
            .Append("	*    " & vbCrLf)
            .Append("From " & vbCrLf)
            .Append("	大分類名マスタ " & vbCrLf)
            .Append("Order By " & vbCrLf)
            .Append("	位置 " & vbCrLf)
        End With

        Return sbSQL.ToString()

    End Function
#End Region

#Region "検索データ取得"
    Public Function SelectListData2(ByVal strName As String, ByVal bolDelFlg As Boolean, _
                               ByVal strTorokubiST As String, ByVal strTorokubiEN As String, _
                               ByVal strKoshinbiST As String, ByVal strKoshinbiEN As String, _
                               ByVal strTorokuUser As String, ByVal strKoshinUser As String) As DataTable

        Dim ArySearch As New ArrayList
        Dim clsParam As New ParamController() '引数設定共通クラス（汎用）

        Dim prmArray(0) As System.Data.IDataParameter
        Dim strSQL As String

        ' This must run before ConvArrayToParam, because the builder is what fills ArySearch with
        ' the name/value pairs.
        strSQL = CreateListDataSQL2(strName, bolDelFlg, strTorokubiST, strTorokubiEN, strKoshinbiST, _
                                             strKoshinbiEN, strTorokuUser, strKoshinUser, ArySearch, clsParam)
        ' Moves the pairs gathered in ArySearch into prmArray, so every placeholder appended to
        ' the SQL gets a matching parameter.
        clsParam.ConvArrayToParam(ArySearch, prmArray)
        Dim con As IDbConnection = GetConnection("1", "MPマスタ", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
        Dim ds As DataSet = ExecuteDataset(con, _
                                           CommandType.Text, _
                                           strSQL, _
                                           prmArray)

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
    ''' Appends each optional condition together with its parameter, so the SQL text and ArySearch
    ''' always stay in step. In VB, comparing a String with Nothing treats Nothing as an empty
    ''' string, so both Nothing and "" count as not entered and skip that condition.
    ''' </summary>
    Private Function CreateListDataSQL2(ByVal strName As String, ByVal bolDelFlg As Boolean, _
                           ByVal strTorokubiST As String, ByVal strTorokubiEN As String, _
                           ByVal strKoshinbiST As String, ByVal strKoshinbiEN As String, _
                           ByVal strTorokuUser As String, ByVal strKoshinUser As String, ByRef ArySearch As ArrayList, ByRef clsParam As ParamController) As String
        Dim sbSQL As New StringBuilder

        With sbSQL
            .Append("Select          " & vbCrLf)
            .Append("	NO,          " & vbCrLf)
            .Append("	位置,          " & vbCrLf)
            .Append("	大分類名,        " & vbCrLf)
            .Append("	削除フラグ,  " & vbCrLf)
            .Append("	登録日,      " & vbCrLf)
            .Append("	登録ユーザ,  " & vbCrLf)
            .Append("	更新日,      " & vbCrLf)
            .Append("	更新ユーザ   " & vbCrLf)
            .Append("From " & vbCrLf)
            .Append("	大分類名マスタ " & vbCrLf)
            .Append("Where " & vbCrLf)

            '必須入力のため、必ず入っている条件といれておく
            .Append("   (NO <> '')          " & vbCrLf)

            If strName <> Nothing Then
                .Append(" AND " & vbCrLf)
                .Append("	大分類名 like @strName  " & vbCrLf)
                'あいまい検索 LIKE '%%'
                clsParam.AttachParameter(ArySearch, "@strName", "%" & strName & "%")
            End If
            ' The delete-flag filter is always applied, so one search returns either only flagged
            ' rows or only unflagged rows, never both.
            .Append(" AND " & vbCrLf)
            .Append("  (削除フラグ = @bolDelFlg) " & vbCrLf)
            clsParam.AttachParameter(ArySearch, "@bolDelFlg", bolDelFlg)

            ' Exactly one of the three branches below runs, after a single AND. The date is turned
            ' into text with style 111 (yyyy/mm/dd) and compared as a string, so the bounds only
            ' order correctly when written in that same zero-padded form.
            If strTorokubiST <> Nothing Or strTorokubiEN <> Nothing Then
                .Append(" AND " & vbCrLf)
                ' Start only: a single >= clause with one parameter. The non-short-circuit And/Or
                ' are harmless here because every operand is a plain comparison.
                If strTorokubiST <> Nothing And strTorokubiEN = Nothing Then
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)
                End If
                If strTorokubiST = Nothing And strTorokubiEN <> Nothing Then
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)
                End If
                ' Both bounds: an inclusive range on the date text, using two parameters.
                If strTorokubiST <> Nothing And strTorokubiEN <> Nothing Then
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) " & vbCrLf)
                    .Append("AND " & vbCrLf)
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)
                    clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)
                End If
            End If
            ' Same three-way range logic as the registration date, applied to 更新日.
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

            ' The user filters are partial matches, built the same way as the name filter.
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

            ' Sorting by 位置 gives both list queries the same row order.
            .Append("   ORDER BY       " & vbCrLf)
            .Append("            位置    " & vbCrLf)


        End With

        Return sbSQL.ToString()

    End Function

#End Region

#Region "単一データ取得 処理"
    '--------------------------------------------------------------------
    '   マスタデータ取得処理：Public関数.
    '   【引数】
    '       Meisyo : 大分類名
    '   【戻り値】
    '       Entity.entityMast：該当行のEntityデータ
    '       Nothingの場合は、該当データ無し、またはエラー発生.
    '--------------------------------------------------------------------
    Public Function SelectUserData(ByVal Meisyo As String) As Entity.entityMast

        ' Looks up by exact 大分類名. The query has no ORDER BY, so if several rows share a name,
        ' which one becomes the entity is not fixed.
        Dim con As IDbConnection = GetConnection("1", "MPマスタ", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
        Dim sqlPrmName As System.Data.IDataParameter

        ' Only one placeholder is used here, so the parameter is made directly rather than through
        ' ParamController.
        sqlPrmName = CreateHasSettedParameter("@Meisyo", Meisyo)

        Dim prmArray(0) As System.Data.IDataParameter
        prmArray(0) = sqlPrmName

        Dim ds As DataSet = ExecuteDataset(con, _
                                           CommandType.Text, _
                                           CreateUserDataSQL(), _
                                           prmArray)

        If Not IsNothing(ds) Then
            If Not IsNothing(ds.Tables(0)) Then
                If ds.Tables(0).Rows.Count <> 0 Then
                    ' Only called when Rows.Count is nonzero, which ConvertDataSetToEntity relies
                    ' on when it reads row 0.
                    Return ConvertDataSetToEntity(ds.Tables(0))
                End If
            End If
        End If

        Return Nothing

    End Function

    Private Function CreateUserDataSQL() As String

        Dim sbSQL As New StringBuilder

        With sbSQL
            .Append("Select           " & vbCrLf)
            .Append("	NO,           " & vbCrLf)
            .Append("	位置,           " & vbCrLf)
            .Append("	大分類名,         " & vbCrLf)
            .Append("	削除フラグ,   " & vbCrLf)
            .Append("	登録日,       " & vbCrLf)
            .Append("	登録ユーザ,   " & vbCrLf)
            .Append("	更新日,       " & vbCrLf)
            .Append("	更新ユーザ    " & vbCrLf)
            .Append("From " & vbCrLf)
            ' Names the same table as the other statements, here with the dbo schema prefix.
            .Append("	dbo.大分類名マスタ " & vbCrLf)
            .Append("Where " & vbCrLf)
            .Append("	大分類名 = @Meisyo " & vbCrLf)
        End With

        Return sbSQL.ToString()

    End Function

#End Region

#Region "取得データのEntity格納処理"
    '--------------------------------------------------------------------
    '   引数（DataTable）: 該当データ.
    '   【機能】
    '       レコードセットの１行の値をEntityに格納します.
    '   【戻り値】
    '       Entity.entityMast: 格納されたEntityを返します.
    '--------------------------------------------------------------------
    Private Function ConvertDataSetToEntity(ByVal dt As DataTable) As Entity.entityMast

        ' Copies only the first row into a new entity. Text columns that are DBNull become "".
        Dim Entity As New Entity.entityMast
        Dim dr As DataRow

        With Entity
            dr = dt.Rows(0)
            .No = ConvNullToString(dr.Item("No"), "")
            .Ichi = ConvNullToString(dr.Item("位置"), "")
            .Meisyo = ConvNullToString(dr.Item("大分類名"), "")

            ' Formatting to "yyyy/MM/dd" and parsing back with CDate drops the time of day, so the
            ' entity holds only the date. A DBNull date leaves the property at its default value.
            If IsDBNull(dr.Item("登録日")) = False Then _
                .TorokuBi = CDate(ConvDateToString(CDate(dr.Item("登録日")), "yyyy/MM/dd", CStr(Date.MinValue)))

            If IsDBNull(dr.Item("更新日")) = False Then _
                .KoshinBi = CDate(ConvDateToString(CDate(dr.Item("更新日")), "yyyy/MM/dd", CStr(Date.MinValue)))
            ' A DBNull flag is stored as 0. Otherwise only a value matching "False" gives False:
            ' both "True" and any unrecognised value give True.
            If IsDBNull(dr.Item("削除フラグ")) Then
                .DelFlg = 0
            Else
                Select Case dr.Item("削除フラグ")
                    Case "False"
                        .DelFlg = False
                    Case "True"
                        .DelFlg = True
                    Case Else
                        .DelFlg = True
                End Select
            End If

            .TorokuUser = ConvNullToString(dr.Item("登録ユーザ"), "")
            .KoshinUser = ConvNullToString(dr.Item("更新ユーザ"), "")
        End With

        Return Entity

    End Function
#End Region

#Region "登録処理"
    ''' <summary>
    ''' Wraps the transaction-taking Insert in a transaction of its own and returns that call's
    ''' affected-row count.
    ''' </summary>
    Public Function Insert(ByVal entity As Entity.entityMast) As Integer
        Dim Cnt As Integer = 0

        Dim con As IDbConnection = GetConnection("1", "MPマスタ", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
        Dim tran As IDbTransaction = Nothing

        Try
            ' If Open or BeginTransaction throws, tran is still Nothing, so no rollback is tried;
            ' the connection is still disposed in Finally.
            con.Open()
            tran = con.BeginTransaction(IsolationLevel.ReadCommitted)


            Cnt = Insert(tran, entity)

            tran.Commit()

        Catch ex As Exception
            If Not IsNothing(tran) Then
                ' Rolls back before rethrowing. The bare Throw keeps the original exception and
                ' its stack trace for the caller.
                tran.Rollback()
            End If

            Throw

        Finally
            If Not IsNothing(tran) Then
                tran.Dispose()
            End If

            If Not IsNothing(con) Then
                con.Dispose()
            End If

        End Try

        Return Cnt

    End Function
#End Region

#Region "登録処理(トランザクション指定版)"
    ''' <summary>
    ''' Runs inside the caller's transaction and does not commit. NO is neither in the column list
    ''' nor among the parameters, so it is never taken from the entity on insert.
    ''' </summary>
    Public Function Insert(ByVal tran As IDbTransaction, ByVal entity As Entity.entityMast) As Integer
        Dim prmArray(6) As System.Data.IDataParameter

        prmArray(0) = CreateHasSettedParameter("Ichi", entity.Ichi)
        prmArray(1) = CreateHasSettedParameter("Name", entity.Meisyo)
        prmArray(2) = CreateHasSettedParameter("DelFlg", entity.DelFlg)
        prmArray(3) = CreateHasSettedParameter("TorokuBi", entity.TorokuBi)
        ' A KoshinBi equal to Nothing (its type's default) is sent as DBNull, so the column stores
        ' NULL rather than that default value. TorokuBi has no such check and is sent as it is.
        If entity.KoshinBi = Nothing Then
            prmArray(4) = CreateHasSettedParameter("KoshinBi", DBNull.Value)
        Else
            prmArray(4) = CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
        End If
        prmArray(5) = CreateHasSettedParameter("TorokuUser", entity.TorokuUser)
        prmArray(6) = CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

        ' Returns the number of inserted rows reported by the command.
        Dim Cnt As Integer = ExecuteNonQuery(tran, CommandType.Text, CreateInsertSQL(), prmArray)

        Return Cnt

    End Function
#End Region

#Region "登録処理SQL生成"
    ''' <summary>
    ''' Values bind to the parameters by the names in this text, so the parameter names in Insert
    ''' must match these placeholders exactly, whatever their array order.
    ''' </summary>
    Private Function CreateInsertSQL() As String


        Dim sbSQL As New StringBuilder

        With sbSQL
            .Append("INSERT INTO 大分類名マスタ " & vbCrLf)
            .Append("( " & vbCrLf)
            .Append("	位置,               " & vbCrLf)
            .Append("	大分類名,             " & vbCrLf)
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

        Return sbSQL.ToString()

    End Function
#End Region

#Region "削除処理"
    ''' <summary>
    ''' Removes the row whose NO matches and returns the affected-row count, which is 0 when nothing
    ''' matches. It runs in the caller's transaction.
    ''' </summary>
    Public Function Delete(ByVal tran As IDbTransaction, ByVal entity As Entity.entityMast) As Integer
        Dim prmArray(0) As System.Data.IDataParameter

        prmArray(0) = CreateHasSettedParameter("@No", entity.No)

        Dim Cnt As Integer = ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL(), prmArray)

        Return Cnt

    End Function
#End Region

#Region "削除処理SQL生成"
    ''' <summary>
    ''' NO is the only key in this condition.
    ''' </summary>
    Private Function CreateDeleteSQL() As String

        Dim sbSQL As New StringBuilder

        With sbSQL
            .Append("DELETE FROM 大分類名マスタ " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	NO = @No " & vbCrLf)
        End With

        Return sbSQL.ToString()

    End Function
#End Region

#Region "削除処理"
    ''' <summary>
    ''' Removes every row whose 位置 equals the entity's Ichi, so the count can exceed one if
    ''' positions repeat. Other entity fields are ignored.
    ''' </summary>
    Public Function Delete2(ByVal tran As IDbTransaction, ByVal entity As Entity.entityMast) As Integer
        Dim prmArray(0) As System.Data.IDataParameter

        prmArray(0) = CreateHasSettedParameter("@Ichi", entity.Ichi)

        Dim Cnt As Integer = ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL2(), prmArray)

        Return Cnt

    End Function
#End Region

#Region "削除処理SQL生成"
    ''' <summary>
    ''' Keyed on 位置 rather than NO.
    ''' </summary>
    Private Function CreateDeleteSQL2() As String

        Dim sbSQL As New StringBuilder

        With sbSQL
            .Append("DELETE FROM 大分類名マスタ " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	位置 = @Ichi " & vbCrLf)
        End With

        Return sbSQL.ToString()

    End Function
#End Region

#Region "削除処理"
    ''' <summary>
    ''' Empties the whole table. Because it runs in the caller's transaction, rolling back that
    ''' transaction restores the rows.
    ''' </summary>
    Public Function DeleteALL(ByVal tran As IDbTransaction) As Integer

        Dim Cnt As Integer = ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL_ALL())

        Return Cnt

    End Function
#End Region

#Region "削除処理SQL生成"
    ''' <summary>
    ''' The statement has no WHERE clause, so it removes every row.
    ''' </summary>
    Private Function CreateDeleteSQL_ALL() As String

        Dim sbSQL As New StringBuilder

        With sbSQL
            .Append("DELETE FROM 大分類名マスタ " & vbCrLf)
        End With

        Return sbSQL.ToString()

    End Function
#End Region

#Region "更新処理"
    ''' <summary>
    ''' Same open–begin–delegate–commit pattern as the entity-only Insert, with rollback and rethrow
    ''' on any exception.
    ''' </summary>
    Public Function Update(ByVal entity As Entity.entityMast) As Integer
        Dim Cnt As Integer = 0

        Dim con As IDbConnection = GetConnection("1", "MPマスタ", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
        Dim tran As IDbTransaction = Nothing

        Try
            con.Open()
            tran = con.BeginTransaction(IsolationLevel.ReadCommitted)


            Cnt = Update(tran, entity)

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

            If Not IsNothing(con) Then
                con.Dispose()
            End If

        End Try

        Return Cnt

    End Function
#End Region

#Region "更新処理(トランザクション指定版)"
    ''' <summary>
    ''' Updates the row found by NO. 登録日 and 登録ユーザ are not in the SET list, so the registration
    ''' details keep their stored values.
    ''' </summary>
    Public Function Update(ByVal tran As IDbTransaction, ByVal entity As Entity.entityMast) As Integer
        Dim prmArray(5) As System.Data.IDataParameter

        prmArray(0) = CreateHasSettedParameter("No", entity.No)
        prmArray(1) = CreateHasSettedParameter("Ichi", entity.Ichi)
        prmArray(2) = CreateHasSettedParameter("Name", entity.Meisyo)
        prmArray(3) = CreateHasSettedParameter("DelFlg", entity.DelFlg)
        ' As in Insert, an unset KoshinBi is written as NULL.
        If entity.KoshinBi = Nothing Then
            prmArray(4) = CreateHasSettedParameter("KoshinBi", DBNull.Value)
        Else
            prmArray(4) = CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
        End If
        prmArray(5) = CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

        ' A count of 0 means no row had that NO.
        Dim Cnt As Integer = ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL(), prmArray)

        Return Cnt

    End Function
#End Region

#Region "更新処理用SQL生成"
    ''' <summary>
    ''' Every column except NO, 登録日 and 登録ユーザ is overwritten, so fields left empty in the entity
    ''' replace the stored values.
    ''' </summary>
    Private Function CreateUpdateSQL() As String


        Dim sbSQL As New StringBuilder

        With sbSQL
            .Append("UPDATE 大分類名マスタ           " & vbCrLf)
            .Append("SET " & vbCrLf)
            .Append("	位置          = @Ichi,            " & vbCrLf)
            .Append("	大分類名          = @Name,          " & vbCrLf)
            .Append("	削除フラグ    = @DelFlg,        " & vbCrLf)
            .Append("	更新日        = @KoshinBi,      " & vbCrLf)
            .Append("	更新ユーザ    = @KoshinUser     " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	NO     = @No                   " & vbCrLf)

        End With

        Return sbSQL.ToString()

    End Function
#End Region

#Region "NO取得処理"
    '--------------------------------------------------------------------
    '   NO取得処理：Public関数.
    '   【引数】
    '       No : NO
    '   【戻り値】
    '       String：NO
    '       空文字の場合は、該当データ無し.
    '--------------------------------------------------------------------
    Public Function GetName(ByVal No As String) As String

        ' Selects NO itself, not a name, so the result is the given NO when a row with it exists.
        Dim sqlPrmID As System.Data.IDataParameter

        sqlPrmID = CreateHasSettedParameter("@No", No)

        Dim prmArray(0) As System.Data.IDataParameter
        prmArray(0) = sqlPrmID

        ' ExecuteScalar returns the first column of the first row, and the fallback argument "" is
        ' what a missing or null result is converted to, so callers can test for "".
        Dim name As String = ConvNullToString _
            (ExecuteScalar(GetConnection("1", "MPマスタ", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer), _
                           CommandType.Text, _
                           CreateGetNameSQL(), _
                           prmArray), "")

        Return name

    End Function

    ''' <summary>
    ''' The WHERE uses the same key as the SELECT list, so this query only confirms whether the NO
    ''' exists.
    ''' </summary>
    Private Function CreateGetNameSQL() As String

        Dim sbSQL As New StringBuilder

        With sbSQL
            .Append("SELECT NO FROM 大分類名マスタ " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	NO = @No " & vbCrLf)
        End With

        Return sbSQL.ToString()

    End Function
#End Region

End Class
End Namespace
