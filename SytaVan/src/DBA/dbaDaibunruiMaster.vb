' Reads and writes rows of the 大分類名マスタ table through the inherited Helper, with each public method
' paired with a private builder that returns its SQL text. Every query binds its values as named
' parameters. The search methods open their own connection and return Nothing rather than an empty
' table when no rows match. Insert1 and Update1 each come as a pair: the entity-only overload
' opens a connection and a ReadCommitted transaction, then calls the transaction overload, which
' builds the parameters and runs the statement. Delete0 and Delete1 have only the transaction
' form, so the caller must supply an open transaction and commit it.
Imports System.Data.SqlClient
Imports MelleRa.DBA
Imports System.Text
Imports EvmeFen

Namespace DBA
Public Class dbaDaibunruiMaster
    Inherits DataAccessBase

#Region "Function1"
    ''' <summary>
    ''' Removes every row whose 大分類コード equals the entity's code, whatever its 削除フラグ value, inside
    ''' the caller's transaction. It returns the affected row count from ExecuteNonQuery, which is 0
    ''' when no row matches.
    ''' </summary>
    Public Function Delete0(ByVal tran As IDbTransaction, ByVal entity As Entity.entityDaibunruiMaster) As Integer

        Dim sqlPara(1) As IDataParameter
        sqlPara(0) = Helper.CreateHasSettedParameter("@DaibunruiCode", entity.DaibunruiCode)

        Return Helper.ExecuteNonQuery(tran, CommandType.Text, _
             CreateDeleteSQL0(), sqlPara)

    End Function

    Private Function CreateDeleteSQL0() As String

        Dim SQL As New StringBuilder

        With SQL
            .Append("DELETE FROM 大分類名マスタ       " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	大分類コード = @DaibunruiCode " & vbCrLf)

        End With

        Return SQL.ToString

    End Function
#End Region

#Region "Function2"
    ''' <summary>
    ''' Same binding as Delete0, but the SQL from CreateDeleteSQL1 also requires 削除フラグ = 'True'. A
    ''' code whose row is still active is therefore left in place, and the call returns 0.
    ''' </summary>
    Public Function Delete1(ByVal tran As IDbTransaction, ByVal entity As Entity.entityDaibunruiMaster) As Integer

        Dim sqlPara(1) As IDataParameter
        sqlPara(0) = Helper.CreateHasSettedParameter("@DaibunruiCode", entity.DaibunruiCode)

        Return Helper.ExecuteNonQuery(tran, CommandType.Text, _
             CreateDeleteSQL1(), sqlPara)

    End Function

    Private Function CreateDeleteSQL1() As String

        Dim SQL As New StringBuilder

        With SQL
            .Append("DELETE FROM 大分類名マスタ       " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	大分類コード = @DaibunruiCode " & vbCrLf)
            ' The previous line already ends in vbCrLf, so this AND can follow without a line
            ' break of its own.
            .Append(" AND ")
            .Append("	削除フラグ = 'True'           " & vbCrLf)

        End With

        Return SQL.ToString

    End Function
#End Region

#Region "Function4"
    ''' <summary>
    ''' Lists every active row as it stands, with all columns, sorted by code. An empty result gives
    ''' Nothing rather than an empty table, so callers must test for Nothing before reading rows.
    ''' </summary>
    Public Function SelectListData() As DataTable

        Dim dsData As DataSet = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), CommandType.Text, CreateListDataSQL)
        ' OrElse short-circuits, so Tables(0) is only read once dsData is known to exist.
        If IsNothing(dsData) OrElse IsNothing(dsData.Tables(0)) OrElse dsData.Tables(0).Rows.Count = 0 Then
            Return Nothing
        Else
            Return dsData.Tables(0)
        End If

    End Function

    Private Function CreateListDataSQL() As String

        Dim SQL As New StringBuilder


        With SQL
            .Append("Select " & vbCrLf)
            .Append("	*    " & vbCrLf)
            .Append("From " & vbCrLf)
            .Append("	大分類名マスタ " & vbCrLf)
            .Append("Where " & vbCrLf)
            ' Only rows with 削除フラグ 'False' are listed, so rows that have been flagged never appear
            ' here.
            .Append("   (削除フラグ = 'False')      " & vbCrLf)
            .Append("Order By " & vbCrLf)
            .Append("	大分類コード " & vbCrLf)

        End With

        Return SQL.ToString

    End Function
#End Region

    ''' <summary>
    ''' Search screen query. CreateListDataSQL2 returns the SQL and, through its ByRef arguments,
    ''' fills ArySearch with one name/value pair for each placeholder it emitted. ConvArrayToParam
    ''' then turns that list into the sqlPara array that goes to ExecuteDataset. Like
    ''' SelectListData, this returns Nothing when nothing matches.
    ''' </summary>
    Public Function SelectListData2(ByVal strCode_F As String, ByVal strCode_T As String, _
                                    ByVal strMeisyo As String, ByVal bolDelFlg As Boolean, _
                                    ByVal strTorokuBi_F As String, ByVal strTorokuBi_T As String, _
                                    ByVal strKoshinBi_F As String, ByVal strKoshinBi_T As String, _
                                    ByVal strTorokuUser As String, ByVal strKoshinUser As String _
                                    ) As DataTable

        Dim ArySearch As New ArrayList
        Dim objClsParam As New MelleRa.ParamController
        Dim dsData As DataSet
        Dim sqlPara(0) As IDataParameter

        Dim strSQL As String = CreateListDataSQL2(strCode_F, strCode_T, _
                                                  strMeisyo, bolDelFlg, strTorokuBi_F, strTorokuBi_T, _
                                                  strKoshinBi_F, strKoshinBi_T, strTorokuUser, strKoshinUser, _
                                                  ArySearch, objClsParam)

        objClsParam.ConvArrayToParam(ArySearch, sqlPara)

        dsData = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), CommandType.Text, strSQL, sqlPara)

        If IsNothing(dsData) OrElse IsNothing(dsData.Tables(0)) OrElse dsData.Tables(0).Rows.Count = 0 Then
            Return Nothing
        Else
            Return dsData.Tables(0)
        End If

    End Function

    ''' <summary>
    ''' Builds the WHERE clause one condition at a time. A condition is added only when its argument
    ''' is given, and each appended placeholder is attached to ArySearch in the same branch, which
    ''' keeps the names in the SQL and in the list matched. In VB a String compared with Nothing is
    ''' treated as "", so both Nothing and an empty string count as not given.
    ''' </summary>
    Private Function CreateListDataSQL2(ByVal strDaiCode_F As String, ByVal strDaiCode_T As String, _
                                       ByVal strMeisyo As String, ByVal bolDelFlg As Boolean, _
                                       ByVal strTorokuBi_F As String, ByVal strTorokuBi_T As String, _
                                       ByVal strKoshinBi_F As String, ByVal strKoshinBi_T As String, _
                                       ByVal strTorokuUser As String, ByVal strKoshinUser As String _
                                       , ByRef ArySearch As ArrayList, ByRef clsParam As MelleRa.ParamController _
                                       ) As String

        Dim SQL As New StringBuilder


        With SQL
            .Append("Select           " & vbCrLf)
            .Append("	大分類コード, " & vbCrLf)
            .Append("	大分類名称,   " & vbCrLf)
            .Append("	削除フラグ,   " & vbCrLf)
            .Append("	登録日,       " & vbCrLf)
            .Append("	登録ユーザ,   " & vbCrLf)
            .Append("	更新日,       " & vbCrLf)
            .Append("	更新ユーザ    " & vbCrLf)
            .Append("From " & vbCrLf)
            .Append("	大分類名マスタ " & vbCrLf)
            .Append("Where " & vbCrLf)
            ' The deletion flag filter is always present, so every later condition can simply
            ' begin with AND.
            .Append("   (削除フラグ = @bolDelFlg) " & vbCrLf)
            clsParam.AttachParameter(ArySearch, "@bolDelFlg", bolDelFlg)

            '大分類コード
            If strDaiCode_F <> Nothing Or strDaiCode_T <> Nothing Then
                .Append(" AND " & vbCrLf)
                If strDaiCode_F <> Nothing And strDaiCode_T = Nothing Then

                    .Append("   (大分類コード >= @strDaiCode_F) " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strDaiCode_F", strDaiCode_F)

                End If
                If strDaiCode_F = Nothing And strDaiCode_T <> Nothing Then

                    .Append("   (大分類コード <= @strDaiCode_T) " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strDaiCode_T", strDaiCode_T)

                End If
                If strDaiCode_F <> Nothing And strDaiCode_T <> Nothing Then

                    .Append("   (大分類コード >= @strDaiCode_F) " & vbCrLf)
                    .Append("AND " & vbCrLf)
                    .Append("   (大分類コード <= @strDaiCode_T) " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strDaiCode_F", strDaiCode_F)
                    clsParam.AttachParameter(ArySearch, "@strDaiCode_T", strDaiCode_T)
                End If
            End If

            '大分類名称
            If strMeisyo <> Nothing Then
                .Append(" AND " & vbCrLf)
                .Append("	大分類名称 like @strMeisyo  " & vbCrLf)
                ' The value is wrapped in % so it matches anywhere in the name. For example, "abc"
                ' becomes "%abc%". Any % or _ the user types also acts as a wildcard.
                clsParam.AttachParameter(ArySearch, "@strMeisyo", "%" & strMeisyo & "%")
            End If

            '登録日
            If strTorokuBi_F <> Nothing Or strTorokuBi_T <> Nothing Then
                .Append(" AND " & vbCrLf)
                If strTorokuBi_F <> Nothing And strTorokuBi_T = Nothing Then

                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokuBi_F) " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strTorokuBi_F", strTorokuBi_F)

                End If
                If strTorokuBi_F = Nothing And strTorokuBi_T <> Nothing Then

                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokuBi_T) " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strTorokuBi_T", strTorokuBi_T)

                End If
                If strTorokuBi_F <> Nothing And strTorokuBi_T <> Nothing Then

                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokuBi_F) " & vbCrLf)
                    .Append("AND " & vbCrLf)
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokuBi_T) " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strTorokuBi_F", strTorokuBi_F)
                    clsParam.AttachParameter(ArySearch, "@strTorokuBi_T", strTorokuBi_T)

                End If
            End If

            '更新日
            If strKoshinBi_F <> Nothing Or strKoshinBi_T <> Nothing Then
                .Append(" AND " & vbCrLf)
                If strKoshinBi_F <> Nothing And strKoshinBi_T = Nothing Then

                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinBi_F) " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strKoshinBi_F", strKoshinBi_F)

                End If
                If strKoshinBi_F = Nothing And strKoshinBi_T <> Nothing Then

                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinBi_T) " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strKoshinBi_T", strKoshinBi_T)

                End If
                If strKoshinBi_F <> Nothing And strKoshinBi_T <> Nothing Then

                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinBi_F) " & vbCrLf)
                    .Append("AND " & vbCrLf)
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinBi_T) " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strKoshinBi_F", strKoshinBi_F)
                    clsParam.AttachParameter(ArySearch, "@strKoshinBi_T", strKoshinBi_T)

                End If
            End If

            '登録ユーザ
            If strTorokuUser <> Nothing Then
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

            ' ORDER BY comes after all optional conditions, so any new condition has to be
            ' inserted above it.
            .Append("   ORDER BY       " & vbCrLf)
            .Append("   大分類コード   " & vbCrLf)

        End With

        Return SQL.ToString

    End Function

#Region "Function11"
    ''' <summary>
    ''' Fetches one active row by exact code and maps it to an entity. If the code is absent or its
    ''' row is flagged as deleted, this returns Nothing.
    ''' </summary>
    Public Function SelectUserData1(ByVal strDaiCode As String) As Entity.entityDaibunruiMaster

        Dim dsData As DataSet = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), CommandType.Text, CreateUserDataSQL1, _
                                                      Helper.CreateHasSettedParameter("@strDaiCode", strDaiCode))
        If IsNothing(dsData) OrElse IsNothing(dsData.Tables(0)) OrElse dsData.Tables(0).Rows.Count = 0 Then
            Return Nothing
        Else
            Return ConvertDataSetToEntity1(dsData.Tables(0))
        End If

    End Function

    Private Function CreateUserDataSQL1() As String

        Dim SQL As New StringBuilder

        'SELECT文の生成
        With SQL

            .Append("Select           " & vbCrLf)
            .Append("	大分類コード, " & vbCrLf)
            .Append("	大分類名称,   " & vbCrLf)
            .Append("	削除フラグ,   " & vbCrLf)
            .Append("	登録日,       " & vbCrLf)
            .Append("	登録ユーザ,   " & vbCrLf)
            .Append("	更新日,       " & vbCrLf)
            .Append("	更新ユーザ    " & vbCrLf)
            .Append("From " & vbCrLf)
            .Append("	大分類名マスタ " & vbCrLf)
            .Append("Where " & vbCrLf)
            ' Rows with any 削除フラグ other than 'False' are excluded, so a flagged code cannot be
            ' loaded through this query.
            .Append("   (削除フラグ = 'False')       " & vbCrLf)
            .Append("	And " & vbCrLf)
            .Append("	(大分類コード = @strDaiCode) " & vbCrLf)

        End With

        Return SQL.ToString

    End Function

    ''' <summary>
    ''' Maps only the first row of the table. Callers must pass a table with at least one row, as
    ''' SelectUserData1 does after its row-count check.
    ''' </summary>
    Private Function ConvertDataSetToEntity1(ByVal dt As DataTable) As Entity.entityDaibunruiMaster

        Dim entity As New Entity.entityDaibunruiMaster
        Dim dr As DataRow = dt.Rows(0)

        With entity
            .DaibunruiCode = ConvNullToString(dr.Item("大分類コード"), "")
            .DaiBunruiMeisyo = ConvNullToString(dr.Item("大分類名称"), "")
            ' The date is formatted as yyyy/MM/dd and then parsed back with CDate, which drops the
            ' time of day. For example, a value stored at 14:30 comes back as midnight of the same
            ' day. A NULL column skips the assignment and leaves the property at its default.
            If Not IsDBNull(dr.Item("登録日")) Then .TorokuBi = CDate(ConvDateToString(CDate(dr.Item("登録日")), "yyyy/MM/dd", CStr(DateTime.MinValue)))
            If Not IsDBNull(dr.Item("更新日")) Then .KoshinBi = CDate(ConvDateToString(CDate(dr.Item("更新日")), "yyyy/MM/dd", CStr(DateTime.MinValue)))
            ' NULL and "False" both map to 0. "True" and any other value map to 1, so anything not
            ' clearly active is treated as deleted.
            If IsDBNull(dr.Item("削除フラグ")) Then
                .DelFlg = 0
            Else
                Select Case dr.Item("削除フラグ")
                    Case "False"
                        .DelFlg = 0
                    Case "True"
                        .DelFlg = 1
                    Case Else
                        .DelFlg = 1
                End Select
            End If
            .TorokuUser = ConvNullToString(dr.Item("登録ユーザ"), "")
            .KoshinUser = ConvNullToString(dr.Item("更新ユーザ"), "")

        End With

        Return entity

    End Function
#End Region

#Region "Function15"
    ''' <summary>
    ''' Self-contained insert. It opens a connection, begins a ReadCommitted transaction, runs the
    ''' transaction overload, and commits. On any exception it rolls back only if the transaction
    ''' was started, then rethrows the original exception. Finally disposes the transaction and
    ''' connection on both paths. It returns the row count from the inner call.
    ''' </summary>
    Public Function Insert1(ByVal entity As Entity.entityDaibunruiMaster) As Integer

        Dim ret As Integer = 0

        Dim con As IDbConnection = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
        Dim tran As IDbTransaction = Nothing
        Try                 'トランザクション開始
            con.Open()
            tran = con.BeginTransaction(IsolationLevel.ReadCommitted)
            ret = Insert1(tran, entity)     '関数内処理動作
            tran.Commit()           'コミット
        Catch ex As Exception
            ' tran is still Nothing if Open or BeginTransaction failed, which is why it is tested
            ' before Rollback.
            If Not IsNothing(tran) Then tran.Rollback() 'ロールバック
            Throw
        Finally
            If Not IsNothing(tran) Then tran.Dispose()
            If Not IsNothing(con) Then con.Dispose()
        End Try
        Return ret

    End Function

    ''' <summary>
    ''' Binds the entity to the INSERT from CreateInsertSQL1 inside the caller's transaction. The
    ''' parameter names here omit the @ that the SQL uses, and each must match one placeholder
    ''' there.
    ''' </summary>
    Public Function Insert1(ByVal tran As IDbTransaction, ByVal entity As Entity.entityDaibunruiMaster) As Integer

        Dim sqlPara(9) As IDataParameter
        sqlPara(0) = Helper.CreateHasSettedParameter("DaibunruiCode", entity.DaibunruiCode)
        sqlPara(1) = Helper.CreateHasSettedParameter("DaiBunruiMeisyo", entity.DaiBunruiMeisyo)
        ' An unset Date equals Nothing, which is DateTime.MinValue. Sending DBNull instead stores
        ' NULL in the column rather than that minimum date.
        If entity.TorokuBi = Nothing Then
            sqlPara(2) = Helper.CreateHasSettedParameter("TorokuBi", DBNull.Value)
        Else
            sqlPara(2) = Helper.CreateHasSettedParameter("TorokuBi", entity.TorokuBi)
        End If
        sqlPara(3) = Helper.CreateHasSettedParameter("TorokuUser", entity.TorokuUser)
        sqlPara(4) = Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg)
        If entity.KoshinBi = Nothing Then
            sqlPara(5) = Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
        Else
            sqlPara(5) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
        End If
        sqlPara(6) = Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

        Return Helper.ExecuteNonQuery(tran, CommandType.Text, _
             CreateInsertSQL1(), sqlPara)

    End Function

    ''' <summary>
    ''' The column list and the VALUES list are in the same order, with 削除フラグ last in both. A new
    ''' column has to be added at the same position in both lists and given a parameter in Insert1.
    ''' </summary>
    Private Function CreateInsertSQL1() As String

        Dim SQL As New StringBuilder

        'INSERT文の生成
        With SQL

            .Append("INSERT INTO 大分類名マスタ " & vbCrLf)
            .Append("( " & vbCrLf)
            .Append("	大分類コード,       " & vbCrLf)
            .Append("	大分類名称,         " & vbCrLf)
            .Append("	登録日,             " & vbCrLf)
            .Append("	登録ユーザ,         " & vbCrLf)
            .Append("	更新日,             " & vbCrLf)
            .Append("	更新ユーザ,         " & vbCrLf)
            .Append("	削除フラグ          " & vbCrLf)
            .Append(") " & vbCrLf)
            .Append("VALUES " & vbCrLf)
            .Append("( " & vbCrLf)
            .Append("	@DaibunruiCode,     " & vbCrLf)
            .Append("	@DaiBunruiMeisyo,   " & vbCrLf)
            .Append("	@TorokuBi,          " & vbCrLf)
            .Append("	@TorokuUser,        " & vbCrLf)
            .Append("	@KoshinBi,          " & vbCrLf)
            .Append("	@KoshinUser,        " & vbCrLf)
            .Append("	@DelFlg             " & vbCrLf)
            .Append(") " & vbCrLf)

        End With

        Return SQL.ToString

    End Function
#End Region

#Region "Function20"
    ''' <summary>
    ''' Self-contained update, using the same open, transaction, commit or rollback and dispose
    ''' pattern as the self-contained Insert1. It returns the row count from the inner call.
    ''' </summary>
    Public Function Update1(ByVal entity As Entity.entityDaibunruiMaster) As Integer

        Dim ret As Integer = 0

        Dim con As IDbConnection = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
        Dim tran As IDbTransaction = Nothing
        Try                 'トランザクション開始
            con.Open()
            tran = con.BeginTransaction(IsolationLevel.ReadCommitted)
            ret = Update1(tran, entity)     '関数内処理動作
            tran.Commit()           'コミット
        Catch ex As Exception
            If Not IsNothing(tran) Then tran.Rollback() 'ロールバック
            Throw
        Finally
            If Not IsNothing(tran) Then tran.Dispose()
            If Not IsNothing(con) Then con.Dispose()
        End Try
        Return ret

    End Function

    ''' <summary>
    ''' DaibunruiCode2 locates the existing row, and DaibunruiCode is the value written into it, so
    ''' one call can rename a row's code. TorokuBi and TorokuUser are bound but never referenced by
    ''' the UPDATE, so the registration columns keep their stored values.
    ''' </summary>
    Public Function Update1(ByVal tran As IDbTransaction, ByVal entity As Entity.entityDaibunruiMaster) As Integer

        Dim sqlPara(9) As IDataParameter
        sqlPara(0) = Helper.CreateHasSettedParameter("DaibunruiCode", entity.DaibunruiCode)
        sqlPara(1) = Helper.CreateHasSettedParameter("DaiBunruiMeisyo", entity.DaiBunruiMeisyo)
        If entity.TorokuBi = Nothing Then
            sqlPara(2) = Helper.CreateHasSettedParameter("TorokuBi", DBNull.Value)
        Else
            sqlPara(2) = Helper.CreateHasSettedParameter("TorokuBi", entity.TorokuBi)
        End If
        sqlPara(3) = Helper.CreateHasSettedParameter("TorokuUser", entity.TorokuUser)
        sqlPara(4) = Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg)
        If entity.KoshinBi = Nothing Then
            sqlPara(5) = Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
        Else
            sqlPara(5) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
        End If
        sqlPara(6) = Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)
        sqlPara(7) = Helper.CreateHasSettedParameter("DaibunruiCode2", entity.DaibunruiCode2)

        Return Helper.ExecuteNonQuery(tran, CommandType.Text, _
             CreateUpdateSQL1(), sqlPara)

    End Function

    Private Function CreateUpdateSQL1() As String

        Dim SQL As New StringBuilder

        With SQL
            .Append("UPDATE 大分類名マスタ                 " & vbCrLf)
            .Append("SET " & vbCrLf)
            .Append("	大分類コード  = @DaibunruiCode,    " & vbCrLf)
            .Append("	大分類名称    = @DaiBunruiMeisyo,  " & vbCrLf)
            .Append("	削除フラグ    = @DelFlg,           " & vbCrLf)
            .Append("	更新日        = @KoshinBi,         " & vbCrLf)
            .Append("	更新ユーザ    = @KoshinUser        " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	(大分類コード = @DaibunruiCode2)   " & vbCrLf)
        End With

        Return SQL.ToString

    End Function

#End Region

End Class

End Namespace
