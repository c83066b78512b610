' Reads and writes rows of the こうじやさん印刷設定 table, where a row is identified by 区分 and 位置, and maps
' a row to an entityKojiyasanInsatsuSettei with twenty-two string fields. Each read method gets
' its own connection, binds its parameters through Helper and runs SQL text built by a private
' Create...SQL function. Single-row reads pass the result table to ConvertDataSetToEntity, which
' uses only the first row. Insert and Update each have two forms: the entity-only form opens a
' connection and a ReadCommitted transaction, then calls the form that takes a transaction, which
' callers can also use to run several writes in one transaction of their own. Delete and Delete2
' have only the transaction form, so the caller must open, commit and dispose the transaction.
Imports System.Text
Imports EvmeFen
Imports MelleRa.DBA
Imports SytaVan.Entity

Namespace DBA
    ''' <summary>
    ''' Data access for one table, built on DataAccessBase, whose Helper builds parameters, opens
    ''' connections and runs commands; each public method stands alone and the class keeps no state
    ''' between calls.
    ''' </summary>
    Public Class dbaKojiyasanInsatsuSettei
        Inherits DataAccessBase

#Region "Exists"

        ''' <summary>
        ''' Checks whether any row has the given 区分, whatever its 位置; it does not test for one 区分
        ''' and 位置 pair, so it cannot tell whether Insert would hit an existing row.
        ''' </summary>
        Public Function Exists(ByVal strKubun As String) As Boolean

            ' パラメータの作成 
            Dim params(0) As IDataParameter
            ' The name @strKubun must match the placeholder in CreateExistsSQL; the write methods
            ' use @Kubun instead, so the two sets of SQL text cannot be mixed.
            params(0) = Helper.CreateHasSettedParameter("@strKubun", strKubun)

            ' データの取得 
            Dim count As Integer = CInt(Helper.ExecuteScalar(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), _
                                        CommandType.Text, _
                                        CreateExistsSQL(), _
                                      params))

            ' COUNT(*) always returns one value, so CInt gets a number; any count above zero, for
            ' example 3 rows under the same 区分, gives True.
            Return count <> 0

        End Function

#End Region

#Region "一覧に表示するデータを取得する"

        ''' <summary>
        ''' Returns every row for one 区分, sorted by yobi10 and then by 位置, as a raw DataTable whose
        ''' columns carry the English aliases from CreateListDataSQL.
        ''' </summary>
        Public Function SelectListData(ByVal strKubun As String) As DataTable


            ' パラメータの作成 
            Dim params(0) As IDataParameter
            params(0) = Helper.CreateHasSettedParameter("@strKubun", strKubun)

            ' データの取得 
            Dim ds As DataSet = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), _
                                        CommandType.Text, _
                                        CreateListDataSQL(), _
                                      params)

            ' These checks make callers receive Nothing instead of a table, so callers must test
            ' for Nothing before they read rows.
            If IsNothing(ds) Then Return Nothing
            If IsNothing(ds.Tables(0)) Then Return Nothing
            ' An empty result also returns Nothing, not an empty table, so "no rows" and "no
            ' result" reach the caller the same way.
            If ds.Tables(0).Rows.Count = 0 Then Return Nothing

            Return ds.Tables(0)

        End Function

#End Region

#Region "データを１件制約する"

        ''' <summary>
        ''' Fetches the one row with the given 区分 and 位置; the pair is the same key that Update and
        ''' Delete use in their WHERE clauses.
        ''' </summary>
        Public Function SelectDataEntity(ByVal strKubun As String, ByVal strIchi As String) As entityKojiyasanInsatsuSettei


            ' パラメータの作成 
            Dim params(1) As IDataParameter
            params(0) = Helper.CreateHasSettedParameter("@strKubun", strKubun)
            params(1) = Helper.CreateHasSettedParameter("@strIchi", strIchi)

            ' データの取得 
            Dim ds As DataSet = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), _
                                        CommandType.Text, _
                                        CreateListDataSQL2(), _
                                      params)

            If IsNothing(ds) Then Return Nothing
            If IsNothing(ds.Tables(0)) Then Return Nothing
            If ds.Tables(0).Rows.Count = 0 Then Return Nothing

            ' Only the first row is converted; with both key columns in the WHERE clause, one row
            ' is the expected result.
            Return ConvertDataSetToEntity(ds.Tables(0))

        End Function


        ''' <summary>
        ''' Builds an entity from the first row of the table; the caller must make sure the table
        ''' has at least one row, which every caller does by checking Rows.Count before the call.
        ''' </summary>
        Private Function ConvertDataSetToEntity(ByVal dt As DataTable) As entityKojiyasanInsatsuSettei
            Dim entity As New entityKojiyasanInsatsuSettei
            Dim r As DataRow
            With entity
                ' Rows(0) is taken without a count check, so the call depends on the caller's
                ' earlier Rows.Count test.
                r = dt.Rows(0)

                ' Each column is read by its alias from the SELECT text, so an alias renamed in
                ' CreateListDataSQL, CreateListDataSQL2 or CreateListDataSQL22 must be renamed
                ' here too, or the lookup fails at run time.
                .Kubun = Converter.ConvNullToString(r("Kubun"), "")
                .Ichi = Converter.ConvNullToString(r("Ichi"), "")
                .Settei1 = Converter.ConvNullToString(r("Settei1"), "")
                .Settei2 = Converter.ConvNullToString(r("Settei2"), "")
                .Settei3 = Converter.ConvNullToString(r("Settei3"), "")
                .Settei4 = Converter.ConvNullToString(r("Settei4"), "")
                .Settei5 = Converter.ConvNullToString(r("Settei5"), "")
                .Settei6 = Converter.ConvNullToString(r("Settei6"), "")
                .Settei7 = Converter.ConvNullToString(r("Settei7"), "")
                .Settei8 = Converter.ConvNullToString(r("Settei8"), "")
                .Settei9 = Converter.ConvNullToString(r("Settei9"), "")
                .Settei10 = Converter.ConvNullToString(r("Settei10"), "")
                ' The yobi columns are copied the same way as the Settei columns, and each is read
                ' through Converter.ConvNullToString with the same fallback argument.
                .YoBi01 = Converter.ConvNullToString(r("YoBi01"), "")
                .YoBi02 = Converter.ConvNullToString(r("YoBi02"), "")
                .YoBi03 = Converter.ConvNullToString(r("YoBi03"), "")
                .YoBi04 = Converter.ConvNullToString(r("YoBi04"), "")
                .YoBi05 = Converter.ConvNullToString(r("YoBi05"), "")
                .YoBi06 = Converter.ConvNullToString(r("YoBi06"), "")
                .YoBi07 = Converter.ConvNullToString(r("YoBi07"), "")
                .YoBi08 = Converter.ConvNullToString(r("YoBi08"), "")
                .YoBi09 = Converter.ConvNullToString(r("YoBi09"), "")
                .YoBi10 = Converter.ConvNullToString(r("YoBi10"), "")
            End With
            Return entity
        End Function

#End Region

#Region "Update"

        ''' <summary>
        ''' Runs the update in its own connection and transaction and returns the affected row
        ''' count; a count of 0 means no row matched the entity's 区分 and 位置, and no exception is
        ''' raised for that case.
        ''' </summary>
        Public Function Update(ByVal entity As entityKojiyasanInsatsuSettei) As Integer
            Dim cnt As Integer = 0

            Dim db As IDbConnection = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)

            Dim tran As IDbTransaction = Nothing
            Try
                ' The connection must be open before BeginTransaction is called; if Open throws,
                ' tran is still Nothing and the Catch block skips the rollback.
                db.Open()
                tran = db.BeginTransaction(IsolationLevel.ReadCommitted)

                'SQL実行
                cnt = Update(tran, entity)

                ' Commit happens only after the update returns without an exception, so a failed
                ' statement never leaves a partial write committed.
                tran.Commit()
            Catch ex As Exception
                ' tran is Nothing when Open or BeginTransaction failed, and in that case there is
                ' nothing to roll back.
                If Not IsNothing(tran) Then
                    tran.Rollback()
                End If
                ' A bare Throw rethrows the same exception with its stack trace after the
                ' rollback, so the caller still sees the database error.
                Throw
            Finally
                ' The Finally block disposes the transaction and then the connection on both the
                ' success path and the failure path.
                If Not IsNothing(tran) Then
                    tran.Dispose()
                End If
                If Not IsNothing(db) Then
                    db.Dispose()
                End If
            End Try

            Return cnt
        End Function
        ''' <summary>
        ''' Runs the update inside the caller's transaction; the caller owns the commit, rollback
        ''' and disposal, and can combine this call with Insert or Delete in one unit of work.
        ''' </summary>
        Public Function Update(ByVal tran As IDbTransaction, ByVal entity As entityKojiyasanInsatsuSettei) As Integer


            ' パラメータの作成 
            Dim params(21) As IDataParameter

            ' All twenty-two entity fields are bound, so every column is overwritten; a field the
            ' caller left unset is written as whatever value the entity holds.
            params(0) = Helper.CreateHasSettedParameter("@Kubun", entity.Kubun)
            params(1) = Helper.CreateHasSettedParameter("@Ichi", entity.Ichi)
            params(2) = Helper.CreateHasSettedParameter("@Settei1", entity.Settei1)
            params(3) = Helper.CreateHasSettedParameter("@Settei2", entity.Settei2)
            params(4) = Helper.CreateHasSettedParameter("@Settei3", entity.Settei3)
            params(5) = Helper.CreateHasSettedParameter("@Settei4", entity.Settei4)
            params(6) = Helper.CreateHasSettedParameter("@Settei5", entity.Settei5)
            params(7) = Helper.CreateHasSettedParameter("@Settei6", entity.Settei6)
            params(8) = Helper.CreateHasSettedParameter("@Settei7", entity.Settei7)
            params(9) = Helper.CreateHasSettedParameter("@Settei8", entity.Settei8)
            params(10) = Helper.CreateHasSettedParameter("@Settei9", entity.Settei9)
            params(11) = Helper.CreateHasSettedParameter("@Settei10", entity.Settei10)
            params(12) = Helper.CreateHasSettedParameter("@YoBi01", entity.YoBi01)
            params(13) = Helper.CreateHasSettedParameter("@YoBi02", entity.YoBi02)
            params(14) = Helper.CreateHasSettedParameter("@YoBi03", entity.YoBi03)
            params(15) = Helper.CreateHasSettedParameter("@YoBi04", entity.YoBi04)
            params(16) = Helper.CreateHasSettedParameter("@YoBi05", entity.YoBi05)
            params(17) = Helper.CreateHasSettedParameter("@YoBi06", entity.YoBi06)
            params(18) = Helper.CreateHasSettedParameter("@YoBi07", entity.YoBi07)
            params(19) = Helper.CreateHasSettedParameter("@YoBi08", entity.YoBi08)
            params(20) = Helper.CreateHasSettedParameter("@YoBi09", entity.YoBi09)
            params(21) = Helper.CreateHasSettedParameter("@YoBi10", entity.YoBi10)


            ' SQL文の実行 
            Return Helper.ExecuteNonQuery(tran, _
                                       CommandType.Text, _
                                       CreateUpdateSQL(), _
                                       params)

        End Function

#End Region

#Region "Insert"

        ''' <summary>
        ''' Same pattern as the entity-only Update: opens a connection, starts a ReadCommitted
        ''' transaction, inserts, commits, and on any exception rolls back and rethrows.
        ''' </summary>
        Public Function Insert(ByVal entity As entityKojiyasanInsatsuSettei) As Integer
            Dim cnt As Integer = 0

            Dim db As IDbConnection = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)

            Dim tran As IDbTransaction = Nothing
            Try
                db.Open()
                ' ReadCommitted matches the Update wrapper, so both single-call write paths run
                ' under the same isolation level.
                tran = db.BeginTransaction(IsolationLevel.ReadCommitted)

                'SQL実行
                cnt = Insert(tran, entity)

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
                If Not IsNothing(db) Then
                    db.Dispose()
                End If
            End Try

            Return cnt
        End Function
        ''' <summary>
        ''' Inserts inside the caller's transaction; no existence check runs first, so what happens
        ''' to a duplicate 区分 and 位置 pair depends on the table's constraints.
        ''' </summary>
        Public Function Insert(ByVal tran As IDbTransaction, ByVal entity As entityKojiyasanInsatsuSettei) As Integer


            ' パラメータの作成 
            Dim params(21) As IDataParameter

            ' Each parameter name here must match a placeholder in CreateInsertSQL, and the column
            ' list there pairs columns to placeholders by position in the VALUES list.
            params(0) = Helper.CreateHasSettedParameter("@Kubun", entity.Kubun)
            params(1) = Helper.CreateHasSettedParameter("@Ichi", entity.Ichi)
            params(2) = Helper.CreateHasSettedParameter("@Settei1", entity.Settei1)
            params(3) = Helper.CreateHasSettedParameter("@Settei2", entity.Settei2)
            params(4) = Helper.CreateHasSettedParameter("@Settei3", entity.Settei3)
            params(5) = Helper.CreateHasSettedParameter("@Settei4", entity.Settei4)
            params(6) = Helper.CreateHasSettedParameter("@Settei5", entity.Settei5)
            params(7) = Helper.CreateHasSettedParameter("@Settei6", entity.Settei6)
            params(8) = Helper.CreateHasSettedParameter("@Settei7", entity.Settei7)
            params(9) = Helper.CreateHasSettedParameter("@Settei8", entity.Settei8)
            params(10) = Helper.CreateHasSettedParameter("@Settei9", entity.Settei9)
            params(11) = Helper.CreateHasSettedParameter("@Settei10", entity.Settei10)
            params(12) = Helper.CreateHasSettedParameter("@YoBi01", entity.YoBi01)
            params(13) = Helper.CreateHasSettedParameter("@YoBi02", entity.YoBi02)
            params(14) = Helper.CreateHasSettedParameter("@YoBi03", entity.YoBi03)
            params(15) = Helper.CreateHasSettedParameter("@YoBi04", entity.YoBi04)
            params(16) = Helper.CreateHasSettedParameter("@YoBi05", entity.YoBi05)
            params(17) = Helper.CreateHasSettedParameter("@YoBi06", entity.YoBi06)
            params(18) = Helper.CreateHasSettedParameter("@YoBi07", entity.YoBi07)
            params(19) = Helper.CreateHasSettedParameter("@YoBi08", entity.YoBi08)
            params(20) = Helper.CreateHasSettedParameter("@YoBi09", entity.YoBi09)
            params(21) = Helper.CreateHasSettedParameter("@YoBi10", entity.YoBi10)

            ' SQL文の実行 
            Return Helper.ExecuteNonQuery(tran, _
                                       CommandType.Text, _
                                       CreateInsertSQL(), _
                                       params)

        End Function

#End Region

#Region "SQL文と作成"

        ''' <summary>
        ''' Builds the SELECT for SelectListData; the AS aliases give the English column names that
        ''' callers of the returned DataTable read.
        ''' </summary>
        Private Function CreateListDataSQL() As String
            Dim sb As New StringBuilder

            With sb
                ' Every fragment ends with a space or vbCrLf, so adjacent fragments never join
                ' into one token; dropping that separator would break the SQL text.
                .Append("SELECT " + vbCrLf)
                .Append("  区分              AS  Kubun,          " + vbCrLf)
                .Append("  位置              AS  Ichi,           " + vbCrLf)
                .Append("  設定値1           AS  Settei1,        " + vbCrLf)
                .Append("  設定値2           AS  Settei2,        " + vbCrLf)
                .Append("  設定値3           AS  Settei3,        " + vbCrLf)
                .Append("  設定値4           AS  Settei4,        " + vbCrLf)
                .Append("  設定値5           AS  Settei5,        " + vbCrLf)
                .Append("  設定値6           AS  Settei6,        " + vbCrLf)
                .Append("  設定値7           AS  Settei7,        " + vbCrLf)
                .Append("  設定値8           AS  Settei8,        " + vbCrLf)
                .Append("  設定値9           AS  Settei9,        " + vbCrLf)
                .Append("  設定値10          AS  Settei10,       " + vbCrLf)
                .Append("   yobi01           AS  YoBi01,         " + vbCrLf)
                .Append("   yobi02           AS  YoBi02,         " + vbCrLf)
                .Append("   yobi03           AS  YoBi03,         " + vbCrLf)
                .Append("   yobi04           AS  YoBi04,         " + vbCrLf)
                .Append("   yobi05           AS  YoBi05,         " + vbCrLf)
                .Append("   yobi06           AS  YoBi06,         " + vbCrLf)
                .Append("   yobi07           AS  YoBi07,         " + vbCrLf)
                .Append("   yobi08           AS  YoBi08,         " + vbCrLf)
                .Append("   yobi09           AS  YoBi09,         " + vbCrLf)
                .Append("   yobi10           AS  YoBi10          " + vbCrLf)
                .Append("FROM " + vbCrLf)
                .Append("   こうじやさん印刷設定 " + vbCrLf)
                .Append("Where " + vbCrLf)
                ' Filters on 区分 alone, so every 位置 under that 区分 is returned.
                .Append("	区分 = @strKubun " + vbCrLf)
                .Append("ORDER BY " + vbCrLf)
                ' yobi10 is the first sort key, so rows group by that value before they order by
                ' 位置.
                .Append("   yobi10, " + vbCrLf)
                .Append("   位置 " + vbCrLf)

            End With

            Return sb.ToString()

        End Function
        ''' <summary>
        ''' Builds the single-row SELECT; its column list and aliases are the same as
        ''' CreateListDataSQL, so ConvertDataSetToEntity can read either result.
        ''' </summary>
        Private Function CreateListDataSQL2() As String
            Dim sb As New StringBuilder

            With sb
                .Append("SELECT " + vbCrLf)
                .Append("  区分              AS  Kubun,          " + vbCrLf)
                .Append("  位置              AS  Ichi,           " + vbCrLf)
                .Append("  設定値1           AS  Settei1,        " + vbCrLf)
                .Append("  設定値2           AS  Settei2,        " + vbCrLf)
                .Append("  設定値3           AS  Settei3,        " + vbCrLf)
                .Append("  設定値4           AS  Settei4,        " + vbCrLf)
                .Append("  設定値5           AS  Settei5,        " + vbCrLf)
                .Append("  設定値6           AS  Settei6,        " + vbCrLf)
                .Append("  設定値7           AS  Settei7,        " + vbCrLf)
                .Append("  設定値8           AS  Settei8,        " + vbCrLf)
                .Append("  設定値9           AS  Settei9,        " + vbCrLf)
                .Append("  設定値10          AS  Settei10,       " + vbCrLf)
                .Append("   yobi01           AS  YoBi01,         " + vbCrLf)
                .Append("   yobi02           AS  YoBi02,         " + vbCrLf)
                .Append("   yobi03           AS  YoBi03,         " + vbCrLf)
                .Append("   yobi04           AS  YoBi04,         " + vbCrLf)
                .Append("   yobi05           AS  YoBi05,         " + vbCrLf)
                .Append("   yobi06           AS  YoBi06,         " + vbCrLf)
                .Append("   yobi07           AS  YoBi07,         " + vbCrLf)
                .Append("   yobi08           AS  YoBi08,         " + vbCrLf)
                .Append("   yobi09           AS  YoBi09,         " + vbCrLf)
                .Append("   yobi10           AS  YoBi10          " + vbCrLf)
                .Append("FROM " + vbCrLf)
                .Append("   こうじやさん印刷設定 " + vbCrLf)
                .Append("Where " + vbCrLf)
                ' Both key columns are in the filter, which narrows the result to the row that one
                ' 区分 and 位置 pair identifies.
                .Append("   区分 = @strKubun " + vbCrLf)
                .Append("AND " + vbCrLf)
                .Append("   位置 = @strIchi  " + vbCrLf)
            End With

            Return sb.ToString()

        End Function

        ''' <summary>
        ''' Builds the INSERT text with all twenty-two columns in the same order as their
        ''' placeholders in VALUES.
        ''' </summary>
        Private Function CreateInsertSQL() As String
            Dim sb As New StringBuilder

            With sb
                ' The column list and the VALUES list must stay the same length and order; adding
                ' a column means adding it to both lists and to the parameters in Insert.
                .Append("INSERT INTO こうじやさん印刷設定 " + vbCrLf)
                .Append("( " + vbCrLf)
                .Append("   区分,            " + vbCrLf)
                .Append("   位置,            " + vbCrLf)
                .Append("   設定値1,         " + vbCrLf)
                .Append("   設定値2,         " + vbCrLf)
                .Append("   設定値3,         " + vbCrLf)
                .Append("   設定値4,         " + vbCrLf)
                .Append("   設定値5,         " + vbCrLf)
                .Append("   設定値6,         " + vbCrLf)
                .Append("   設定値7,         " + vbCrLf)
                .Append("   設定値8,         " + vbCrLf)
                .Append("   設定値9,         " + vbCrLf)
                .Append("   設定値10,        " + vbCrLf)
                .Append("   yobi01,          " + vbCrLf)
                .Append("   yobi02,          " + vbCrLf)
                .Append("   yobi03,          " + vbCrLf)
                .Append("   yobi04,          " + vbCrLf)
                .Append("   yobi05,          " + vbCrLf)
                .Append("   yobi06,          " + vbCrLf)
                .Append("   yobi07,          " + vbCrLf)
                .Append("   yobi08,          " + vbCrLf)
                .Append("   yobi09,          " + vbCrLf)
                .Append("   yobi10           " + vbCrLf)
                .Append(") " + vbCrLf)
                .Append("VALUES " + vbCrLf)
                .Append("( " + vbCrLf)
                .Append("   @Kubun,          " + vbCrLf)
                .Append("   @Ichi,           " + vbCrLf)
                .Append("   @Settei1,        " + vbCrLf)
                .Append("   @Settei2,        " + vbCrLf)
                .Append("   @Settei3,        " + vbCrLf)
                .Append("   @Settei4,        " + vbCrLf)
                .Append("   @Settei5,        " + vbCrLf)
                .Append("   @Settei6,        " + vbCrLf)
                .Append("   @Settei7,        " + vbCrLf)
                .Append("   @Settei8,        " + vbCrLf)
                .Append("   @Settei9,        " + vbCrLf)
                .Append("   @Settei10,       " + vbCrLf)
                .Append("   @YoBi01,         " + vbCrLf)
                .Append("   @YoBi02,         " + vbCrLf)
                .Append("   @YoBi03,         " + vbCrLf)
                .Append("   @YoBi04,         " + vbCrLf)
                .Append("   @YoBi05,         " + vbCrLf)
                .Append("   @YoBi06,         " + vbCrLf)
                .Append("   @YoBi07,         " + vbCrLf)
                .Append("   @YoBi08,         " + vbCrLf)
                .Append("   @YoBi09,         " + vbCrLf)
                .Append("   @YoBi10          " + vbCrLf)
                .Append(") " + vbCrLf)
            End With

            Return sb.ToString()

        End Function

        Private Function CreateUpdateSQL() As String
            Dim sb As New StringBuilder

            With sb
                .Append("UPDATE こうじやさん印刷設定 " + vbCrLf)
                .Append("SET " + vbCrLf)
                ' Because @Kubun appears in SET and in WHERE, a new 区分 cannot be applied through
                ' Update; moving a row to another key needs Delete followed by Insert.
                .Append("  区分              = @Kubun,          " + vbCrLf)
                .Append("  位置              = @Ichi,           " + vbCrLf)
                .Append("  設定値1           = @Settei1,        " + vbCrLf)
                .Append("  設定値2           = @Settei2,        " + vbCrLf)
                .Append("  設定値3           = @Settei3,        " + vbCrLf)
                .Append("  設定値4           = @Settei4,        " + vbCrLf)
                .Append("  設定値5           = @Settei5,        " + vbCrLf)
                .Append("  設定値6           = @Settei6,        " + vbCrLf)
                .Append("  設定値7           = @Settei7,        " + vbCrLf)
                .Append("  設定値8           = @Settei8,        " + vbCrLf)
                .Append("  設定値9           = @Settei9,        " + vbCrLf)
                .Append("  設定値10          = @Settei10,       " + vbCrLf)
                .Append("  yobi01            = @YoBi01,         " + vbCrLf)
                .Append("  yobi02            = @YoBi02,         " + vbCrLf)
                .Append("  yobi03            = @YoBi03,         " + vbCrLf)
                .Append("  yobi04            = @YoBi04,         " + vbCrLf)
                .Append("  yobi05            = @YoBi05,         " + vbCrLf)
                .Append("  yobi06            = @YoBi06,         " + vbCrLf)
                .Append("  yobi07            = @YoBi07,         " + vbCrLf)
                .Append("  yobi08            = @YoBi08,         " + vbCrLf)
                .Append("  yobi09            = @YoBi09,         " + vbCrLf)
                .Append("  yobi10            = @YoBi10          " + vbCrLf)
                ' The WHERE clause uses both key columns, so one call changes at most the rows
                ' that share that 区分 and 位置 pair.
                .Append("Where " + vbCrLf)
                .Append("	区分 = @Kubun " + vbCrLf)
                .Append("AND " + vbCrLf)
                .Append("   位置 = @Ichi  " + vbCrLf)
            End With

            Return sb.ToString()

        End Function

        ''' <summary>
        ''' Builds the COUNT query for Exists; it filters only on 区分.
        ''' </summary>
        Private Function CreateExistsSQL() As String
            Dim sb As New StringBuilder

            With sb
                ' COUNT(*) returns a single row even when nothing matches, so ExecuteScalar yields
                ' 0 rather than no value.
                .Append("SELECT COUNT(*) FROM こうじやさん印刷設定  where 区分 = @strKubun " + vbCrLf)
            End With

            Return sb.ToString()

        End Function

#End Region

#Region "Delete"

        ''' <summary>
        ''' Deletes the rows matching the entity's 区分 and 位置 inside the caller's transaction; only
        ''' those two fields of the entity are read, and the return value is the affected row count.
        ''' </summary>
        Public Function Delete(ByVal tran As IDbTransaction, ByVal entity As entityKojiyasanInsatsuSettei) As Integer

            ' パラメータの作成 
            Dim params(1) As IDataParameter
            ' Only the key fields are bound; the Settei and YoBi values of the entity play no part
            ' in the delete.
            params(0) = Helper.CreateHasSettedParameter("@Kubun", entity.Kubun)
            params(1) = Helper.CreateHasSettedParameter("@Ichi", entity.Ichi)

            ' SQL文の実行 
            Return Helper.ExecuteNonQuery(tran, _
                                       CommandType.Text, _
                                       CreateDeleteSQL(), _
                                       params)

        End Function

        ''' <summary>
        ''' The WHERE clause has the same two-column key as CreateUpdateSQL and CreateListDataSQL2.
        ''' </summary>
        Private Function CreateDeleteSQL() As String
            Dim sb As New StringBuilder

            With sb
                .Append("DELETE FROM こうじやさん印刷設定 " + vbCrLf)
                .Append("WHERE " + vbCrLf)
                .Append("	区分 = @Kubun " + vbCrLf)
                .Append("AND " + vbCrLf)
                .Append("	位置 = @Ichi " + vbCrLf)
            End With

            Return sb.ToString()

        End Function

#End Region

#Region "Delete2"

        ''' <summary>
        ''' Deletes every row under one 区分 inside the caller's transaction and returns the number of
        ''' rows removed, which is 0 when the 区分 has no rows.
        ''' </summary>
        Public Function Delete2(ByVal tran As IDbTransaction, ByVal strKubun As String) As Integer

            ' パラメータの作成 
            Dim params(1) As IDataParameter
            ' The SQL text has only the @Kubun placeholder, which this parameter fills.
            params(0) = Helper.CreateHasSettedParameter("@Kubun", strKubun)

            ' SQL文の実行 
            Return Helper.ExecuteNonQuery(tran, _
                                       CommandType.Text, _
                                       CreateDelete2SQL(), _
                                       params)

        End Function

        ''' <summary>
        ''' Filters on 区分 alone, so all 位置 values under that 区分 are removed together.
        ''' </summary>
        Private Function CreateDelete2SQL() As String
            Dim sb As New StringBuilder

            With sb
                .Append("DELETE FROM こうじやさん印刷設定 " + vbCrLf)
                .Append("WHERE " + vbCrLf)
                ' Running this before a series of Insert calls in the same transaction replaces
                ' the whole set of rows for a 区分 as one step.
                .Append("	区分 = @Kubun " + vbCrLf)
            End With

            Return sb.ToString()

        End Function

#End Region

#Region "データを１件制約する２"

        ''' <summary>
        ''' Finds a row by 区分 and by the value in 設定値1 rather than by 位置; the strForm argument is
        ''' compared with 設定値1.
        ''' </summary>
        Public Function SelectDataEntity2(ByVal strKubun As String, ByVal strForm As String) As entityKojiyasanInsatsuSettei


            ' パラメータの作成 
            Dim params(1) As IDataParameter
            params(0) = Helper.CreateHasSettedParameter("@strKubun", strKubun)
            ' The name @strForm must match the placeholder in CreateListDataSQL22.
            params(1) = Helper.CreateHasSettedParameter("@strForm", strForm)

            ' データの取得 
            Dim ds As DataSet = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), _
                                        CommandType.Text, _
                                        CreateListDataSQL22(), _
                                      params)

            If IsNothing(ds) Then Return Nothing
            If IsNothing(ds.Tables(0)) Then Return Nothing
            If ds.Tables(0).Rows.Count = 0 Then Return Nothing

            ' If several rows under the 区分 share the same 設定値1, only the first returned row is
            ' converted, and the query has no ORDER BY to fix which one that is.
            Return ConvertDataSetToEntity(ds.Tables(0))

        End Function
        ''' <summary>
        ''' Same column list and aliases as CreateListDataSQL, so the result fits
        ''' ConvertDataSetToEntity.
        ''' </summary>
        Private Function CreateListDataSQL22() As String
            Dim sb As New StringBuilder

            With sb
                .Append("SELECT " + vbCrLf)
                .Append("  区分              AS  Kubun,          " + vbCrLf)
                .Append("  位置              AS  Ichi,           " + vbCrLf)
                .Append("  設定値1           AS  Settei1,        " + vbCrLf)
                .Append("  設定値2           AS  Settei2,        " + vbCrLf)
                .Append("  設定値3           AS  Settei3,        " + vbCrLf)
                .Append("  設定値4           AS  Settei4,        " + vbCrLf)
                .Append("  設定値5           AS  Settei5,        " + vbCrLf)
                .Append("  設定値6           AS  Settei6,        " + vbCrLf)
                .Append("  設定値7           AS  Settei7,        " + vbCrLf)
                .Append("  設定値8           AS  Settei8,        " + vbCrLf)
                .Append("  設定値9           AS  Settei9,        " + vbCrLf)
                .Append("  設定値10          AS  Settei10,       " + vbCrLf)
                .Append("   yobi01           AS  YoBi01,         " + vbCrLf)
                .Append("   yobi02           AS  YoBi02,         " + vbCrLf)
                .Append("   yobi03           AS  YoBi03,         " + vbCrLf)
                .Append("   yobi04           AS  YoBi04,         " + vbCrLf)
                .Append("   yobi05           AS  YoBi05,         " + vbCrLf)
                .Append("   yobi06           AS  YoBi06,         " + vbCrLf)
                .Append("   yobi07           AS  YoBi07,         " + vbCrLf)
                .Append("   yobi08           AS  YoBi08,         " + vbCrLf)
                .Append("   yobi09           AS  YoBi09,         " + vbCrLf)
                .Append("   yobi10           AS  YoBi10          " + vbCrLf)
                .Append("FROM " + vbCrLf)
                .Append("   こうじやさん印刷設定 " + vbCrLf)
                .Append("Where " + vbCrLf)
                .Append("   区分    = @strKubun " + vbCrLf)
                .Append("AND " + vbCrLf)
                ' The match on 設定値1 replaces the 位置 filter, so the 位置 of the row found is only
                ' known from the entity's Ichi field.
                .Append("   設定値1 = @strForm  " + vbCrLf)
            End With

            Return sb.ToString()

        End Function

#End Region

    End Class
End Namespace
