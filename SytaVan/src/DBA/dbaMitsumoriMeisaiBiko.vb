' Reads and writes rows of the 見積明細備考マスタ table by building SQL text in StringBuilder objects and
' binding every value as a named parameter. Reads run on a connection from GetConnection without a
' transaction, and return Nothing rather than an empty table when nothing matches, so callers must
' test for Nothing. Writes come in pairs: the entity-only Insert1 and Update1 open a connection,
' start a ReadCommitted transaction, call the overload that takes a transaction, then commit or
' roll back. Delete1 and Update2 only take a transaction, so the caller commits them. Update2
' renumbers 行位置 into a gap-free sequence after rows are moved or removed.
Option Explicit On

Imports System.Data.SqlClient
Imports System.Text
Imports MelleRa
Imports MelleRa.DBA.Helper
Imports MelleRa.DBA.BizException
Imports MelleRa.DBA
Imports SytaVan.Entity
Imports EvmeFen

Namespace DBA
''' <summary>
''' Holds no fields, so each call builds its SQL and parameters from scratch and instances share no
''' state between calls.
''' </summary>
Public Class dbaMitsumoriMeisaiBiko
    Inherits DataAccessBase

    ' ''' <summary>
    ' ''' Deleteメソッド
    ' ''' </summary>
    ' ''' <param name="tran">実行するトランザクション</param>
    ' ''' <param name="entity">entityMitsumoriMeisaiBikoクラス</param>
    ' ''' <returns>実行メソッド</returns>
    Public Function Delete1(ByVal tran As IDbTransaction, ByVal entity As entityMitsumoriMeisaiBiko) As Integer

        ' プレースホルダ文字列を実値に上書きし、DELETE文を生成
        Dim Params(1) As IDataParameter
        ' The statement from CreateDeleteSQL1 filters on No alone, so entity.No decides which rows
        ' are removed and every row carrying that No goes.
        Params(0) = CreateHasSettedParameter("@No", entity.No)
        Params(1) = CreateHasSettedParameter("@GyoIchi", entity.GyoIchi)

        'プレースホルダ設定
        Return ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL1(), Params)

    End Function

    '''<summary> 
    ''' DELETE文生成
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CreateDeleteSQL1() As String
        '文字列作成
        Dim SQL As New StringBuilder

        With SQL

            .Append("DELETE FROM 見積明細備考マスタ " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            ' No is the only condition, so a No with no row deletes nothing and the method returns
            ' 0 instead of failing.
            .Append("	No = @No " & vbCrLf)

        End With

        Return SQL.ToString

    End Function

    ''' <summary>
    ''' Takes no filter and returns the whole table, including rows whose 削除フラグ is set.
    ''' </summary>
    Public Function SelectListData() As DataTable
        Dim ds As DataSet = MelleRa.DBA.Helper.ExecuteDataset(MelleRa.DBA.Helper.GetConnection, System.Data.CommandType.Text, _
        CreateListDataSQL())
        ' The three checks run in this order because each guards the dereference in the next, so
        ' an empty result becomes Nothing rather than a table with no rows.
        If IsNothing(ds) = True Then Return Nothing
        If IsNothing(ds.Tables(0)) = True Then Return Nothing
        If ds.Tables(0).Rows.Count = 0 Then Return Nothing
        Return ds.Tables(0)
    End Function
    ''' <summary>
    ''' Selects every column, so the columns a caller gets follow the table definition.
    ''' </summary>
    Private Function CreateListDataSQL() As String
        '文字列作成
        Dim SQL As New StringBuilder

        With SQL

            .Append("Select " & vbCrLf)
            .Append("	*    " & vbCrLf)
            .Append("From " & vbCrLf)
            .Append("	見積明細備考マスタ " & vbCrLf)
            .Append("Order By " & vbCrLf)
            ' Sorting by 行位置 gives the display order that Update2 later renumbers.
            .Append("	行位置 " & vbCrLf)

        End With

        Return SQL.ToString

    End Function

    ''' <summary>
    ''' Search screen query: each argument left as Nothing or "" drops its filter, while bolDelFlg
    ''' always applies, so one call lists either deleted or live rows, never both.
    ''' </summary>
    Public Function SelectListData2(ByVal strMeisyo As String _
                                   , ByVal bolDelFlg As Boolean _
                                   , ByVal strTorokuBi_F As String _
                                   , ByVal strTorokuBi_T As String _
                                   , ByVal strKoshinBi_F As String _
                                   , ByVal strKoshinBi_T As String _
                                   , ByVal strTorokuUser As String _
                                   , ByVal strKoshinUser As String _
                                   ) As DataTable

        '検索引数設定
        Dim ArySearch As New ArrayList
        ' ArySearch and clsParam are filled inside CreateListDataSQL2 as each condition is
        ' appended, so the SQL must be built before ConvArrayToParam runs or the placeholders
        ' would have no values.
        Dim clsParam As New ParamController

        ' プレースホルダ文字列を実値に上書きし、SELECT文を生成
        Dim Params(0) As IDataParameter
        Dim strSQL As String = CreateListDataSQL2(strMeisyo, bolDelFlg, strTorokuBi_F, strTorokuBi_T, strKoshinBi_F, strKoshinBi_T, strTorokuUser, strKoshinUser, ArySearch, clsParam)

        'プレースホルダ設定
        clsParam.ConvArrayToParam(ArySearch, Params)

        Dim ds As DataSet = MelleRa.DBA.Helper.ExecuteDataset(MelleRa.DBA.Helper.GetConnection, System.Data.CommandType.Text, strSQL, Params)
        If IsNothing(ds) = True Then Return Nothing
        If IsNothing(ds.Tables(0)) = True Then Return Nothing
        If ds.Tables(0).Rows.Count = 0 Then Return Nothing
        Return ds.Tables(0)

    End Function
    ''' <summary>
    ''' Appends one condition per supplied filter and attaches its parameter in the same branch, so
    ''' every placeholder written into the SQL has exactly one matching parameter and no unused one
    ''' is added.
    ''' </summary>
    Private Function CreateListDataSQL2(ByVal strMeisyo As String _
                                        , ByVal bolDelFlg As Boolean _
                                        , ByVal strTorokuBi_F As String _
                                        , ByVal strTorokuBi_T As String _
                                        , ByVal strKoshinBi_F As String _
                                        , ByVal strKoshinBi_T As String _
                                        , ByVal strTorokuUser As String _
                                        , ByVal strKoshinUser As String _
                                        , ByRef ArySearch As ArrayList _
                                        , ByRef clsParam As ParamController _
                                        ) As String
        '文字列作成
        Dim SQL As New StringBuilder

        With SQL

            .Append("Select            " & vbCrLf)
            .Append("	No,            " & vbCrLf)
            .Append("	行位置,        " & vbCrLf)
            .Append("	備考名称,      " & vbCrLf)
            .Append("	歩掛り調整率,  " & vbCrLf)
            .Append("	単価調整率,    " & vbCrLf)
            .Append("	削除フラグ,    " & vbCrLf)
            .Append("	登録日,        " & vbCrLf)
            .Append("	登録ユーザ,    " & vbCrLf)
            .Append("	更新日,        " & vbCrLf)
            .Append("	更新ユーザ     " & vbCrLf)
            .Append("From " & vbCrLf)
            .Append("	見積明細備考マスタ " & vbCrLf)
            ' The WHERE clause always starts with two fixed conditions, so each optional filter
            ' below can safely begin with AND.
            .Append("Where " & vbCrLf)
            ' Rows whose 行位置 is an empty string never appear in search results.
            .Append("   (行位置 <> '')          " & vbCrLf)
            .Append(" AND " & vbCrLf)
            .Append("   (削除フラグ = @bolDelFlg) " & vbCrLf)

            ' Bound on every call, unlike the optional filters, because the deleted-flag condition
            ' is always in the SQL.
            clsParam.AttachParameter(ArySearch, "@bolDelFlg", bolDelFlg)

            ' In Visual Basic a String compared with Nothing is treated as "", so both Nothing and
            ' an empty string skip this filter.
            If strMeisyo <> Nothing Then                               '名称
                .Append(" AND " & vbCrLf)
                .Append("	備考名称 like @strMeisyo  " & vbCrLf)
                ' Wrapped in % for a contains match, e.g. "abc" becomes "%abc%"; any % or _ the
                ' user types keeps its LIKE meaning.
                clsParam.AttachParameter(ArySearch, "@strMeisyo", "%" & strMeisyo & "%")
            End If

            ' The outer AND is appended once, then exactly one of the three inner branches adds
            ' the condition: from only, to only, or both.
            If strTorokuBi_F <> Nothing Or strTorokuBi_T <> Nothing Then    '登録日
                .Append(" AND " & vbCrLf)

                If strTorokuBi_F <> Nothing And strTorokuBi_T = Nothing Then
                    ' CONVERT style 111 renders the date as yyyy/mm/dd text and drops the time, so
                    ' the comparison is a string comparison; inputs must use the same zero-padded
                    ' yyyy/mm/dd form for the ordering to hold.
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokuBi_F) " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strTorokuBi_F", strTorokuBi_F)
                End If

                If strTorokuBi_F = Nothing And strTorokuBi_T <> Nothing Then
                    ' Because the time part is dropped, a to-date includes rows registered at any
                    ' time on that day.
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokuBi_T) " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strTorokuBi_T", strTorokuBi_T)
                End If

                ' Both bounds are inclusive, so equal from and to values select a single day.
                If strTorokuBi_F <> Nothing And strTorokuBi_T <> Nothing Then
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokuBi_F) " & vbCrLf)
                    .Append("AND " & vbCrLf)
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokuBi_T) " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strTorokuBi_F", strTorokuBi_F)
                    clsParam.AttachParameter(ArySearch, "@strTorokuBi_T", strTorokuBi_T)
                End If

            End If

            ' Same three-way from/to logic as the registration date, applied to 更新日 with its own
            ' parameter names.
            If strKoshinBi_F <> Nothing Or strKoshinBi_T <> Nothing Then    '更新日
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

            ' Partial match on the registering user, skipped when the value is Nothing or "".
            If strTorokuUser <> Nothing Then                               '登録ユーザ
                .Append(" AND " & vbCrLf)
                .Append("	登録ユーザ like @strTorokuUser  " & vbCrLf)
                clsParam.AttachParameter(ArySearch, "@strTorokuUser", "%" & strTorokuUser & "%")
            End If

            ' Partial match on the updating user, built the same way as the registering-user
            ' filter.
            If strKoshinUser <> Nothing Then                               '更新ユーザ
                .Append(" AND " & vbCrLf)
                .Append("	更新ユーザ like @strKoshinUser  " & vbCrLf)
                clsParam.AttachParameter(ArySearch, "@strKoshinUser", "%" & strKoshinUser & "%")
            End If

            ' ORDER BY has to come after every optional condition, so it is appended last.
            .Append("   ORDER BY       " & vbCrLf)
            .Append("   行位置         " & vbCrLf)

        End With

        Return SQL.ToString

    End Function

    ''' <summary>
    ''' Insert処理
    ''' </summary>
    ''' <param name="entity">見積明細備考マスタEntityクラス</param>
    ''' <returns>更新件数</returns>
    Public Function Insert1(ByVal entity As entityMitsumoriMeisaiBiko) As Integer

        'DB接続
        Dim Resultint As Integer = 0
        ' Opens its own connection, so this overload cannot join a transaction the caller already
        ' holds; use the overload that takes tran for that.
        Dim Connection As IDbConnection = GetConnection()

        ' トランザクションオブジェクト
        Dim tran As IDbTransaction = Nothing

        ' If Open or BeginTransaction throws, tran is still Nothing, so the Catch skips Rollback
        ' and only the Finally cleanup runs.
        Try
            ' コネクションオープン
            Connection.Open()

            ' トランザクション開始
            tran = Connection.BeginTransaction(IsolationLevel.ReadCommitted)

            ' テーブル更新
            Resultint = Me.Insert1(tran, entity)

            'コミット
            tran.Commit()

        Catch ex As Exception
            'ロールバック
            If Not IsNothing(tran) Then tran.Rollback()
            ' Rethrows after the rollback with the original stack trace, so the method never
            ' returns a count for a failed insert.
            Throw

        Finally
            ' トランザクション開放
            If Not IsNothing(tran) Then tran.Dispose()

            'DB接続解放
            If Not IsNothing(Connection) Then Connection.Dispose()
        End Try

        ' Holds the affected-row count from the transactional overload, normally 1 for a single
        ' INSERT.
        Return Resultint

    End Function

    ''' <summary>
    ''' Insertメソッド
    ''' </summary>
    ''' <param name="tran">実行するトランザクション</param>
    ''' <param name="entity">entityMitsumoriMeisaiBikoクラス</param>
    ''' <returns>実行メソッド</returns>
    Public Function Insert1(ByVal tran As IDbTransaction, ByVal entity As entityMitsumoriMeisaiBiko) As Integer
        ' プレースホルダ文字列を実値に上書きし、INSERT文を生成
        Dim Params(8) As IDataParameter
        ' No is not bound, because the INSERT column list built by CreateInsertSQL1 leaves it out.
        Params(0) = CreateHasSettedParameter("GyoIchi", entity.GyoIchi)
        Params(1) = CreateHasSettedParameter("BikoMeisyo", entity.BikoMeisyo)
        Params(2) = CreateHasSettedParameter("BugakariCyoseiRitsu", entity.BugakariCyoseiRitsu)
        Params(3) = CreateHasSettedParameter("TankaCyoseiRitsu", entity.TankaCyoseiRitsu)

        ' An unset registration date is sent as DBNull, so the column stores NULL rather than an
        ' empty value.
        If entity.TorokuBi = Nothing Then
            Params(4) = CreateHasSettedParameter("TorokuBi", DBNull.Value)
        Else
            Params(4) = CreateHasSettedParameter("TorokuBi", entity.TorokuBi)
        End If

        Params(5) = CreateHasSettedParameter("TorokuUser", entity.TorokuUser)
        Params(6) = CreateHasSettedParameter("DelFlg", entity.DelFlg)
        ' The update date gets the same Nothing-to-DBNull handling as the registration date.
        If entity.KoshinBi = Nothing Then
            Params(7) = CreateHasSettedParameter("KoshinBi", DBNull.Value)
        Else
            Params(7) = CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
        End If
        Params(8) = CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

        Return ExecuteNonQuery(tran, CommandType.Text, CreateInsertSQL1(), Params)

    End Function
    Private Function CreateInsertSQL1() As String

        Dim Sql As New StringBuilder
        With Sql
            .Append("INSERT INTO 見積明細備考マスタ " & vbCrLf)
            .Append("( " & vbCrLf)
            .Append("	行位置,             " & vbCrLf)
            .Append("	備考名称,           " & vbCrLf)
            .Append("	歩掛り調整率,       " & vbCrLf)
            .Append("	単価調整率,         " & vbCrLf)
            .Append("	登録日,             " & vbCrLf)
            .Append("	登録ユーザ,         " & vbCrLf)
            .Append("	更新日,             " & vbCrLf)
            .Append("	更新ユーザ,         " & vbCrLf)
            .Append("	削除フラグ          " & vbCrLf)
            .Append(") " & vbCrLf)
            .Append("VALUES " & vbCrLf)
            .Append("( " & vbCrLf)
            .Append("	@GyoIchi,               " & vbCrLf)
            .Append("	@BikoMeisyo,            " & vbCrLf)
            .Append("	@BugakariCyoseiRitsu,   " & vbCrLf)
            .Append("	@TankaCyoseiRitsu,      " & vbCrLf)
            .Append("	@TorokuBi,          " & vbCrLf)
            .Append("	@TorokuUser,        " & vbCrLf)
            .Append("	@KoshinBi,          " & vbCrLf)
            .Append("	@KoshinUser,        " & vbCrLf)
            .Append("	@DelFlg             " & vbCrLf)
            .Append(") " & vbCrLf)
        End With

        Return Sql.ToString

    End Function

    ''' <summary>
    ''' Update処理
    ''' </summary>
    ''' <param name="entity">見積明細備考マスタEntityクラス</param>
    ''' <returns>更新件数</returns>
    Public Function Update1(ByVal entity As entityMitsumoriMeisaiBiko) As Integer
        'DB接続
        Dim Resultint As Integer = 0
        ' Same open, begin, commit, rollback and dispose sequence as the entity-only Insert1,
        ' wrapped around the transactional Update1.
        Dim Connection As IDbConnection = GetConnection()

        ' トランザクションオブジェクト
        Dim tran As IDbTransaction = Nothing

        Try
            ' コネクションオープン
            Connection.Open()

            ' トランザクション開始
            tran = Connection.BeginTransaction(IsolationLevel.ReadCommitted)

            ' テーブル更新
            Resultint = Me.Update1(tran, entity)

            'コミット
            tran.Commit()

        Catch ex As Exception
            'ロールバック
            If Not IsNothing(tran) Then tran.Rollback()
            ' Rethrows after rolling back, so a failed update reaches the caller as an exception
            ' rather than a 0 count.
            Throw

        Finally
            ' トランザクション開放
            If Not IsNothing(tran) Then tran.Dispose()

            'DB接続解放
            If Not IsNothing(Connection) Then Connection.Dispose()
        End Try

        Return Resultint
    End Function

    ''' <summary>
    ''' Updateメソッド
    ''' </summary>
    ''' <param name="tran">実行するトランザクション</param>
    ''' <param name="entity">entityMitsumoriMeisaiBikoクラス</param>
    ''' <returns>実行メソッド</returns>
    Public Function Update1(ByVal tran As IDbTransaction, ByVal entity As entityMitsumoriMeisaiBiko) As Integer
        ' プレースホルダ文字列を実値に上書きし、Upadte文を生成
        Dim Params(10) As IDataParameter
        ' The statement from CreateUpdateSQL1 never sets 登録日 or 登録ユーザ, so the original
        ' registration data survives an update.
        Params(0) = CreateHasSettedParameter("GyoIchi", entity.GyoIchi)
        Params(1) = CreateHasSettedParameter("BikoMeisyo", entity.BikoMeisyo)
        Params(2) = CreateHasSettedParameter("BugakariCyoseiRitsu", entity.BugakariCyoseiRitsu)
        Params(3) = CreateHasSettedParameter("TankaCyoseiRitsu", entity.TankaCyoseiRitsu)
        If entity.TorokuBi = Nothing Then
            Params(4) = CreateHasSettedParameter("TorokuBi", DBNull.Value)
        Else
            Params(4) = CreateHasSettedParameter("TorokuBi", entity.TorokuBi)
        End If
        Params(5) = CreateHasSettedParameter("TorokuUser", entity.TorokuUser)
        Params(6) = CreateHasSettedParameter("DelFlg", entity.DelFlg)
        If entity.KoshinBi = Nothing Then
            Params(7) = CreateHasSettedParameter("KoshinBi", DBNull.Value)
        Else
            Params(7) = CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
        End If
        Params(8) = CreateHasSettedParameter("KoshinUser", entity.KoshinUser)
        Params(9) = CreateHasSettedParameter("GyoIchi2", entity.GyoIchi2)
        ' No selects the row to change, while GyoIchi writes the new 行位置, so an update can move a
        ' row within the display order.
        Params(10) = CreateHasSettedParameter("No", entity.No)

        Return ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL1(), Params)

    End Function
    ''' <summary> 
    ''' Update文生成
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CreateUpdateSQL1() As String
        '文字列作成
        Dim SQL As New StringBuilder
        With SQL
            ' Each SET line pairs a column with the parameter bound under the same name in
            ' Update1.
            .Append("UPDATE 見積明細備考マスタ         " & vbCrLf)
            .Append("SET " & vbCrLf)
            .Append("	行位置        = @GyoIchi,      " & vbCrLf)
            .Append("	備考名称      = @BikoMeisyo,   " & vbCrLf)
            .Append("	歩掛り調整率  = @BugakariCyoseiRitsu,      " & vbCrLf)
            .Append("	単価調整率    = @TankaCyoseiRitsu,  " & vbCrLf)
            .Append("	削除フラグ    = @DelFlg,       " & vbCrLf)
            .Append("	更新日        = @KoshinBi,     " & vbCrLf)
            .Append("	更新ユーザ    = @KoshinUser    " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            ' Only the row whose No matches is changed; an unknown No leaves every row alone and
            ' returns 0.
            .Append("	No            = @No  " & vbCrLf)
        End With

        Return SQL.ToString
    End Function


    ''' <summary>
    ''' データセット変換処理
    ''' </summary>
    ''' <param name="dt">データテーブル（データセット変換処理して返す）</param>
    ''' <returns>見積明細備考マスタデータが格納されたentityMitsumoriMeisaiBikoを返す</returns>
    ''' <remarks></remarks>
    Private Function ConvertDataSetToEntity1(ByVal dt As DataTable) As entityMitsumoriMeisaiBiko
        ' Reads only the first row of dt, so the caller must have confirmed at least one row is
        ' present, as SelectUserData1 does.
        Dim Entity As New entityMitsumoriMeisaiBiko
        With Entity
            Dim dr As DataRow
            dr = dt.Rows(0)
            .No = Converter.ConvNullToString(dr("No"), "")
            ' A NULL 行位置 becomes "0", while the other text columns fall back to "".
            .GyoIchi = Converter.ConvNullToString(dr("行位置"), "0")
            .BikoMeisyo = Converter.ConvNullToString(dr("備考名称"), "")
            .BugakariCyoseiRitsu = Converter.ConvNullToString(dr("歩掛り調整率"), "")
            .TankaCyoseiRitsu = Converter.ConvNullToString(dr("単価調整率"), "")
            ' A NULL date leaves TorokuBi unassigned; otherwise it is formatted as yyyy/MM/dd, the
            ' same shape the search filters compare against.
            If Not IsDBNull(dr("登録日")) Then _
           .TorokuBi = Converter.ConvDateToString(CType(dr("登録日"), Date), "yyyy/MM/dd", CType(DateTime.MinValue, String))
            If Not IsDBNull(dr("更新日")) Then _
           .KoshinBi = Converter.ConvDateToString(CType(dr("更新日"), Date), "yyyy/MM/dd", CType(DateTime.MinValue, String))
            ' NULL and "False" map to 0; "True" and any other value map to 1.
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
        Return Entity
    End Function

    ''' <summary>
    ''' Exact match on 備考名称, unlike the partial match in SelectListData2; with no matching row the
    ''' result is Nothing.
    ''' </summary>
    Public Function SelectUserData1(ByVal strMeisyo As String) As entityMitsumoriMeisaiBiko
        '   プレースホルダ文字列を実値に上書きし、SELECT文を生成
        Dim ParamMeisyo As IDataParameter = CreateHasSettedParameter("@strMeisyo", strMeisyo)
        Dim ds As DataSet = ExecuteDataset(GetConnection, CommandType.Text, _
        CreateUserDataSQL1(), ParamMeisyo)
        If IsNothing(ds) = True Then Return Nothing
        If IsNothing(ds.Tables(0)) = True Then Return Nothing
        If ds.Tables(0).Rows.Count = 0 Then Return Nothing
        ' With several matching rows and no ORDER BY, which row becomes the entity is left to the
        ' database.
        Return ConvertDataSetToEntity1(ds.Tables(0))
    End Function
    ''' <summary>
    ''' SELECT * supplies every column name that ConvertDataSetToEntity1 reads by name.
    ''' </summary>
    Private Function CreateUserDataSQL1() As String
        '文字列作成
        Dim SQL As New StringBuilder

        With SQL
            .Append("Select          " & vbCrLf)
            .Append("	*  " & vbCrLf)
            .Append("From " & vbCrLf)
            .Append("	見積明細備考マスタ " & vbCrLf)
            .Append("Where " & vbCrLf)
            .Append("	備考名称 = @strMeisyo " & vbCrLf)
        End With
        Return SQL.ToString
    End Function


    ''' <summary>
    ''' Updateメソッド(列並び順)
    ''' </summary>
    ''' <param name="tran">実行するトランザクション</param>
    ''' <returns>実行メソッド</returns>
    Public Function Update2(ByVal tran As IDbTransaction) As Integer
        ' プレースホルダ文字列を実値に上書きし、Upadte文を生成
        Dim Params(8) As IDataParameter
        ' The SQL from CreateUpdateSQL2 has no placeholders, so it renumbers every row in the
        ' table within the caller's transaction.
        Return ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL2(), Params)

    End Function
    ''' <summary> 
    ''' Update文生成(列並び順)
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CreateUpdateSQL2() As String
        '文字列作成
        Dim SQL As New StringBuilder
        With SQL
            .Append("UPDATE 見積明細備考マスタ   " & vbCrLf)
            .Append("SET    行位置 = 新行位置   " & vbCrLf)
            .Append("FROM   見積明細備考マスタ,   " & vbCrLf)
            .Append(" ( SELECT    " & vbCrLf)
            ' ROW_NUMBER numbers the rows by their current 行位置, e.g. values 2, 5 and 9 yield 1, 2
            ' and 3.
            .Append("      ROW_NUMBER() OVER (ORDER BY 行位置 ) AS 新行位置 ,行位置   " & vbCrLf)
            .Append("      FROM 見積明細備考マスタ   " & vbCrLf)
            .Append(" ) AS 更新用   " & vbCrLf)
            ' Each row is joined back to its own numbering through the old 行位置 value and takes the
            ' new number as its 行位置.
            .Append("WHERE 見積明細備考マスタ.行位置 = 更新用.行位置  " & vbCrLf)
        End With

        Return SQL.ToString
    End Function

End Class
End Namespace
