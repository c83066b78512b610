' Reads and writes rows of the 見積明細備考2マスタ table on SQL Server through MelleRa.DBA.Helper. Each
' public method pairs with a private builder that returns its SQL text. Reads open their own
' connection through GetConnection and return Nothing, not an empty result, when no row comes
' back. Insert1 and Update1 each have an entity-only overload that opens a connection, starts a
' ReadCommitted transaction, calls the transaction overload, and then commits or rolls back;
' Delete1 exists only in transaction form, so its caller owns the commit. The filtered list search
' builds its WHERE clause and its parameter list together, so each placeholder is attached in the
' same branch that appends it.
Imports System.Text
Imports MelleRa
Imports MelleRa.DBA
Imports EvmeFen
Imports SytaVan.Entity

Namespace DBA
''' <summary>
''' Keeps no fields of its own, so every call gets its connection or transaction fresh and instances
''' hold no state between calls.
''' </summary>
Public Class dbaMitsumoriMeisaiBiko2
    Inherits MelleRa.DBA.DataAccessBase

#Region "削除処理"

    ''' <summary>
    ''' 削除処理
    ''' </summary>
    ''' <param name="tran">SqlTransaction</param>
    ''' <returns>処理件数</returns>
    Public Function Delete1(ByVal tran As System.Data.IDbTransaction _
                       , ByVal entity As entityMitsumoriMeisaiBiko _
                       ) As Integer

        Dim Params(1) As IDataParameter

        With Params
            .SetValue(MelleRa.DBA.Helper.CreateHasSettedParameter("@No", entity.No), 0)
            .SetValue(MelleRa.DBA.Helper.CreateHasSettedParameter("@GyoIchi", entity.GyoIchi), 1)
        End With

        ' Runs inside the caller's transaction and neither commits nor rolls back. It returns the
        ' affected row count. Because the WHERE clause matches on No alone, every row with that No
        ' is removed, and zero comes back when none match.
        Delete1 = MelleRa.DBA.Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL1(), Params)
    End Function

    ''' <summary>
    ''' 削除処理のSQL文字列を作成する
    ''' </summary>
    ''' <returns>作成したSQL文字列</returns>
    Private Function CreateDeleteSQL1() As String

        Dim Sb As StringBuilder = New StringBuilder()

        With Sb
            .Append("DELETE FROM 見積明細備考2マスタ " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append(vbTab & "No = @No " & vbCrLf)
        End With

        Return Sb.ToString()
    End Function

#End Region

#Region "一覧データの取得"

    ''' <summary>
    ''' 検索SQL文作成(2013.09.06)
    ''' </summary>
    Public Function SelectListData() As _
      DataTable
        ' The unfiltered query returns every column of every row in the table, with no condition
        ' on the delete flag or on 行位置.
        Dim ds As DataSet = MelleRa.DBA.Helper.ExecuteDataset(MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer), CommandType.Text, CreateListDataSQL())

        ' An empty result gives Nothing, not an empty table, so callers must test for Nothing
        ' before reading rows.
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
    ''' 一覧データを取得するクエリを作成(2013.09.06)
    ''' </summary>
    ''' <returns>生成したクエリ</returns>
    Private Function CreateListDataSQL() As String

        Dim Sb As StringBuilder = New StringBuilder

        With Sb
            .Append("Select " & vbCrLf)
            .Append(vbTab & "*    " & vbCrLf)
            .Append("From " & vbCrLf)
            .Append(vbTab & "見積明細備考2マスタ " & vbCrLf)
            .Append("Order By " & vbCrLf)
            ' Rows are ordered by 行位置, the same order the filtered search uses.
            .Append(vbTab & "行位置 " & vbCrLf)
        End With

        Return Sb.ToString()

    End Function

    ''' <summary>
    ''' 検索SQL文作成(2013.09.06)
    ''' </summary>
    ''' <param name="strMeisyo"></param>
    Public Function SelectListData2(ByVal strMeisyo As String, ByVal bolDelFlg As Boolean, ByVal strTorokuBi_F As String, ByVal strTorokuBi_T As String, ByVal strKoshinBi_F As String, ByVal strKoshinBi_T As String, ByVal strTorokuUser As String, ByVal strKoshinUser As String) As _
      DataTable

        '1.パラメータ設定
        Dim Ary As ArrayList = New ArrayList
        ' CreateListDataSQL2 fills Ary through cp while it appends the matching placeholders, so
        ' the builder must run before Ary is converted into Params.
        Dim cp As ParamController = New ParamController

        Dim queryString As String
        queryString = CreateListDataSQL2(strMeisyo, bolDelFlg, strTorokuBi_F, strTorokuBi_T, strKoshinBi_F, strKoshinBi_T, strTorokuUser, strKoshinUser, Ary, cp)

        Dim Params(0) As IDataParameter
        ' Conversion happens only after the SQL text is complete, because only then does Ary hold
        ' every parameter the text refers to.
        cp.ConvArrayToParam(Ary, Params)

        ' The query text and the converted parameters go to the database together, and the result
        ' follows the same Nothing-on-empty rule as SelectListData.
        Dim ds As DataSet = MelleRa.DBA.Helper.ExecuteDataset(MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer), CommandType.Text, queryString, Params)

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
    ''' 一覧データを取得するクエリを作成(2013.09.06)
    ''' </summary>
    ''' <returns>生成したクエリ</returns>
    Private Function CreateListDataSQL2(ByVal strMeisyo As String, ByVal bolDelFlg As Boolean, ByVal strTorokuBi_F As String, ByVal strTorokuBi_T As String, ByVal strKoshinBi_F As String, ByVal strKoshinBi_T As String, ByVal strTorokuUser As String, ByVal strKoshinUser As String, ByRef ArySearch As ArrayList, ByRef clsParam As ParamController) As String

        Dim Sb As StringBuilder = New StringBuilder

        With Sb
            .Append("Select            " & vbCrLf)
            .Append(vbTab & "No,            " & vbCrLf)
            .Append(vbTab & "行位置,        " & vbCrLf)
            .Append(vbTab & "備考名称,      " & vbCrLf)
            .Append(vbTab & "削除フラグ,    " & vbCrLf)
            .Append(vbTab & "登録日,        " & vbCrLf)
            .Append(vbTab & "登録ユーザ,    " & vbCrLf)
            .Append(vbTab & "更新日,        " & vbCrLf)
            .Append(vbTab & "更新ユーザ     " & vbCrLf)
            .Append("From " & vbCrLf)
            .Append(vbTab & "見積明細備考2マスタ " & vbCrLf)
            .Append("Where " & vbCrLf)
            ' Every search excludes rows whose 行位置 is an empty string and always filters on the
            ' delete flag. Each query therefore has at least these two conditions, and @bolDelFlg
            ' is always attached.
            .Append("   (行位置 <> '')          " & vbCrLf)
            .Append(" AND " & vbCrLf)
            .Append("   (削除フラグ = @bolDelFlg) " & vbCrLf)
            clsParam.AttachParameter(ArySearch, "@bolDelFlg", bolDelFlg)

            ' In VB a String compared with Nothing is treated as empty, so both Nothing and ""
            ' skip this filter. The value is wrapped in % on both sides for a contains match, so
            ' "abc" is sent as "%abc%".
            If Not strMeisyo = Nothing Then
                .Append(" AND " & vbCrLf)
                .Append(vbTab & "備考名称 like @strMeisyo  " & vbCrLf)
                clsParam.AttachParameter(ArySearch, "@strMeisyo", "%" & strMeisyo & "%")
            End If

            ' One AND is appended when either bound is given. The three inner branches are
            ' mutually exclusive, so exactly one of them adds the condition: from-only gives >=,
            ' to-only gives <=, and both give a closed range that attaches both parameters.
            If Not (strTorokuBi_F = Nothing) Or Not (strTorokuBi_T = Nothing) Then
                .Append(" AND " & vbCrLf)
                If Not (strTorokuBi_F = Nothing) And (strTorokuBi_T = Nothing) Then
                    ' CONVERT style 111 renders 登録日 as yyyy/mm/dd text, so this is a string
                    ' comparison. It follows calendar order only when the bound strings use the
                    ' same zero-padded yyyy/mm/dd form. Since the time of day is dropped, a
                    ' to-bound includes that whole day.
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokuBi_F) " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strTorokuBi_F", strTorokuBi_F)
                End If

                If (strTorokuBi_F = Nothing) And Not (strTorokuBi_T = Nothing) Then
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokuBi_T) " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strTorokuBi_T", strTorokuBi_T)
                End If

                If Not (strTorokuBi_F = Nothing) And Not (strTorokuBi_T = Nothing) Then
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokuBi_F) " & vbCrLf)
                    .Append("AND " & vbCrLf)
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokuBi_T) " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strTorokuBi_F", strTorokuBi_F)
                    clsParam.AttachParameter(ArySearch, "@strTorokuBi_T", strTorokuBi_T)
                End If
            End If

            ' Same three-way branching as the 登録日 range, applied to 更新日 with the @strKoshinBi_F
            ' and @strKoshinBi_T parameters.
            If Not (strKoshinBi_F = Nothing) Or Not (strKoshinBi_T = Nothing) Then
                .Append(" AND " & vbCrLf)
                If Not (strKoshinBi_F = Nothing) And (strKoshinBi_T = Nothing) Then
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinBi_F) " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strKoshinBi_F", strKoshinBi_F)
                End If

                If (strKoshinBi_F = Nothing) And Not (strKoshinBi_T = Nothing) Then
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinBi_T) " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strKoshinBi_T", strKoshinBi_T)
                End If

                If Not (strKoshinBi_F = Nothing) And Not (strKoshinBi_T = Nothing) Then
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinBi_F) " & vbCrLf)
                    .Append("AND " & vbCrLf)
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinBi_T) " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strKoshinBi_F", strKoshinBi_F)
                    clsParam.AttachParameter(ArySearch, "@strKoshinBi_T", strKoshinBi_T)
                End If
            End If

            ' User filters are contains matches, built like the 備考名称 filter, and each is skipped
            ' when its argument is Nothing or empty.
            If Not strTorokuUser = Nothing Then
                .Append(" AND " & vbCrLf)
                .Append(vbTab & "登録ユーザ like @strTorokuUser  " & vbCrLf)
                clsParam.AttachParameter(ArySearch, "@strTorokuUser", "%" & strTorokuUser & "%")
            End If

            If Not strKoshinUser = Nothing Then
                .Append(" AND " & vbCrLf)
                .Append(vbTab & "更新ユーザ like @strKoshinUser  " & vbCrLf)
                clsParam.AttachParameter(ArySearch, "@strKoshinUser", "%" & strKoshinUser & "%")
            End If

            ' ORDER BY comes last, after every optional condition, so the conditional appends
            ' above never land after it.
            .Append("   ORDER BY       " & vbCrLf)
            .Append("   行位置         " & vbCrLf)
        End With

        Return Sb.ToString()

    End Function

#End Region

#Region "登録処理"

    ''' <summary>
    ''' 登録処理
    ''' </summary>
    ''' <param name="entity">登録するデータがセットされているEntity</param>
    ''' <returns>処理件数</returns>
    Public Function Insert1(ByVal entity As entityMitsumoriMeisaiBiko) As Integer

        ' The connection arrives unopened and is opened inside the Try block, so an open failure
        ' still reaches Finally and disposes the connection.
        Dim Conn As System.Data.IDbConnection = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
        Dim Count As Integer = 0
        Dim Tran As System.Data.IDbTransaction = Nothing

        Try
            Conn.Open()

            ' Tran stays Nothing until BeginTransaction succeeds, so a failure in Open skips both
            ' the rollback and the transaction dispose below.
            Tran = Conn.BeginTransaction(IsolationLevel.ReadCommitted)
            Count = Insert1(Tran, entity)
            Tran.Commit()

        Catch ex As Exception
            ' Rolls back, then rethrows the original exception with Throw, so the caller sees the
            ' failure and no count is returned.
            If Not IsNothing(Tran) Then Tran.Rollback()
            Throw
        Finally
            ' The transaction is disposed before the connection, whether the work committed or
            ' failed.
            If Not IsNothing(Tran) Then Tran.Dispose()
            If Not IsNothing(Conn) Then Conn.Dispose()
        End Try

        Insert1 = Count
    End Function

    ''' <summary>
    ''' 新規登録処理
    ''' </summary>
    ''' <param name="tran">SqlTransaction</param>
    ''' <returns>処理件数</returns>
    Public Function Insert1(ByVal tran As System.Data.IDbTransaction _
                        , ByVal entity As entityMitsumoriMeisaiBiko _
                        ) As Integer

        Dim Params(8) As IDataParameter

        With Params
            .SetValue(MelleRa.DBA.Helper.CreateHasSettedParameter("GyoIchi", entity.GyoIchi), 0)
            .SetValue(MelleRa.DBA.Helper.CreateHasSettedParameter("BikoMeisyo", entity.BikoMeisyo), 1)

            ' An entity date equal to Nothing is sent as DBNull.Value, so the column stores NULL
            ' rather than the type's default value.
            If entity.TorokuBi = Nothing Then
                .SetValue(MelleRa.DBA.Helper.CreateHasSettedParameter("TorokuBi", System.DBNull.Value), 4)
            Else
                .SetValue(MelleRa.DBA.Helper.CreateHasSettedParameter("TorokuBi", entity.TorokuBi), 4)
            End If

            .SetValue(MelleRa.DBA.Helper.CreateHasSettedParameter("TorokuUser", entity.TorokuUser), 5)
            .SetValue(MelleRa.DBA.Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg), 6)

            If entity.KoshinBi = Nothing Then
                .SetValue(MelleRa.DBA.Helper.CreateHasSettedParameter("KoshinBi", System.DBNull.Value), 7)
            Else
                .SetValue(MelleRa.DBA.Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi), 7)
            End If

            .SetValue(MelleRa.DBA.Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser), 8)
        End With

        ' Runs inside the caller's transaction and returns the affected row count.
        Insert1 = MelleRa.DBA.Helper.ExecuteNonQuery(tran, CommandType.Text, CreateInsertSQL1(), Params)

    End Function

    ''' <summary>
    ''' 登録SQL文
    ''' </summary>
    Private Function CreateInsertSQL1() As String

        Dim Sb As StringBuilder = New StringBuilder()

        With Sb
            ' No is not in the column list, so the table definition decides its value for the new
            ' row. The insert sets the 登録 and 更新 columns at the same time.
            .Append("INSERT INTO 見積明細備考2マスタ " & vbCrLf)
            .Append("( " & vbCrLf)
            .Append(vbTab & "行位置,             " & vbCrLf)
            .Append(vbTab & "備考名称,           " & vbCrLf)
            .Append(vbTab & "登録日,             " & vbCrLf)
            .Append(vbTab & "登録ユーザ,         " & vbCrLf)
            .Append(vbTab & "更新日,             " & vbCrLf)
            .Append(vbTab & "更新ユーザ,         " & vbCrLf)
            .Append(vbTab & "削除フラグ          " & vbCrLf)
            .Append(") " & vbCrLf)
            .Append("VALUES " & vbCrLf)
            .Append("( " & vbCrLf)
            .Append(vbTab & "@GyoIchi,               " & vbCrLf)
            .Append(vbTab & "@BikoMeisyo,            " & vbCrLf)
            .Append(vbTab & "@TorokuBi,          " & vbCrLf)
            .Append(vbTab & "@TorokuUser,        " & vbCrLf)
            .Append(vbTab & "@KoshinBi,          " & vbCrLf)
            .Append(vbTab & "@KoshinUser,        " & vbCrLf)
            .Append(vbTab & "@DelFlg             " & vbCrLf)
            .Append(") " & vbCrLf)
        End With

        Return Sb.ToString()

    End Function

#End Region

#Region "更新処理"

    ''' <summary>
    ''' 更新処理
    ''' </summary>
    ''' <param name="entity">登録するデータがセットされているEntity</param>
    ''' <returns>処理件数</returns>
    Public Function Update1(ByVal entity As entityMitsumoriMeisaiBiko) As Integer

        ' Same connection, transaction, rollback and dispose sequence as the entity-only Insert1,
        ' delegating to the transaction overload of Update1.
        Dim Conn As System.Data.IDbConnection = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
        Dim Count As Integer = 0
        Dim Tran As System.Data.IDbTransaction = Nothing

        Try
            Conn.Open()

            Tran = Conn.BeginTransaction(IsolationLevel.ReadCommitted)
            Count = Update1(Tran, entity)
            Tran.Commit()

        Catch ex As Exception
            If Not IsNothing(Tran) Then Tran.Rollback()
            Throw
        Finally
            If Not IsNothing(Tran) Then Tran.Dispose()
            If Not IsNothing(Conn) Then Conn.Dispose()
        End Try

        Update1 = Count
    End Function

    ''' <summary>
    ''' 更新処理
    ''' </summary>
    ''' <param name="tran">SqlTransaction</param>
    ''' <returns>処理件数</returns>
    Public Function Update1(ByVal tran As System.Data.IDbTransaction _
                        , ByVal entity As entityMitsumoriMeisaiBiko _
                        ) As Integer

        Dim Params(10) As IDataParameter

        With Params
            .SetValue(MelleRa.DBA.Helper.CreateHasSettedParameter("GyoIchi", entity.GyoIchi), 0)
            .SetValue(MelleRa.DBA.Helper.CreateHasSettedParameter("BikoMeisyo", entity.BikoMeisyo), 1)

            If entity.TorokuBi = Nothing Then
                .SetValue(MelleRa.DBA.Helper.CreateHasSettedParameter("TorokuBi", System.DBNull.Value), 4)
            Else
                .SetValue(MelleRa.DBA.Helper.CreateHasSettedParameter("TorokuBi", entity.TorokuBi), 4)
            End If

            .SetValue(MelleRa.DBA.Helper.CreateHasSettedParameter("TorokuUser", entity.TorokuUser), 5)
            .SetValue(MelleRa.DBA.Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg), 6)

            ' As with the insert, an unset 更新日 is sent as DBNull.Value, so the update clears the
            ' stored 更新日 to NULL.
            If entity.KoshinBi = Nothing Then
                .SetValue(MelleRa.DBA.Helper.CreateHasSettedParameter("KoshinBi", System.DBNull.Value), 7)
            Else
                .SetValue(MelleRa.DBA.Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi), 7)
            End If

            .SetValue(MelleRa.DBA.Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser), 8)
            .SetValue(MelleRa.DBA.Helper.CreateHasSettedParameter("GyoIchi2", entity.GyoIchi2), 9)
            .SetValue(MelleRa.DBA.Helper.CreateHasSettedParameter("No", entity.No), 10)
        End With

        ' The statement matches on No, so entity.No selects the row. The result is the affected
        ' count, which is zero when no row has that No.
        Update1 = MelleRa.DBA.Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL1(), Params)

    End Function

    ''' <summary>
    ''' 更新クエリを作成する
    ''' </summary>
    ''' <returns>更新クエリ</returns>
    Private Function CreateUpdateSQL1() As String

        Dim Sb As StringBuilder = New StringBuilder()

        With Sb
            ' Only 行位置, 備考名称, 削除フラグ, 更新日 and 更新ユーザ are rewritten; 登録日 and 登録ユーザ keep their stored
            ' values.
            .Append("UPDATE 見積明細備考2マスタ         " & vbCrLf)
            .Append("SET " & vbCrLf)
            .Append(vbTab & "行位置        = @GyoIchi,      " & vbCrLf)
            .Append(vbTab & "備考名称      = @BikoMeisyo,   " & vbCrLf)
            .Append(vbTab & "削除フラグ    = @DelFlg,       " & vbCrLf)
            .Append(vbTab & "更新日        = @KoshinBi,     " & vbCrLf)
            .Append(vbTab & "更新ユーザ    = @KoshinUser    " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append(vbTab & "No            = @No  " & vbCrLf)
        End With

        Return Sb.ToString()

    End Function

#End Region

#Region "ユーザー基本データの取得"

    ''' <summary>
    ''' ユーザーデータを取得
    ''' </summary>
    ''' <returns>取得ユーザーデータ</returns>
    Public Function SelectUserData1(ByVal strMeisyo As String) As _
      entityMast

        Dim Params(0) As IDataParameter
        ' The name is passed as-is, with no % wrapping, because this lookup is an exact match
        ' rather than the contains match used by the list search.
        Params(0) = MelleRa.DBA.Helper.CreateHasSettedParameter("@strMeisyo", strMeisyo)

        Dim ds As DataSet = MelleRa.DBA.Helper.ExecuteDataset(MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer) _
                          , CommandType.Text _
                          , CreateUserDataSQL1() _
                          , Params _
                            )

        If Not IsNothing(ds) Then
            If Not IsNothing(ds.Tables(0)) Then
                If ds.Tables(0).Rows.Count <> 0 Then
                    ' Only the first row is converted. When several rows share the name, the query
                    ' has no ORDER BY, so which row wins depends on the order the database
                    ' returns.
                    Return ConvertDataSetToEntity1(ds.Tables(0))
                End If
            End If
        End If

        ' Nothing signals that no row has this exact 備考名称, as opposed to a converted entity with
        ' empty fields.
        Return Nothing

    End Function

    ''' <summary>
    ''' ユーザーデータを取得するクエリを作成
    ''' </summary>
    ''' <returns>生成したクエリ</returns>
    Private Function CreateUserDataSQL1() As String

        Dim Sb As StringBuilder = New StringBuilder

        With Sb
            .Append("Select          " & vbCrLf)
            .Append(vbTab & "*  " & vbCrLf)
            .Append("From " & vbCrLf)
            .Append(vbTab & "見積明細備考2マスタ " & vbCrLf)
            .Append("Where " & vbCrLf)
            .Append(vbTab & "備考名称 = @strMeisyo " & vbCrLf)
        End With

        Return Sb.ToString()
    End Function


    ''' <summary>
    ''' データセットの情報をEntityにコピー
    ''' </summary>
    ''' <param name="dt">Copy元データセット</param>
    ''' <returns>Copy済みEntity</returns>
    Private Function ConvertDataSetToEntity1(ByVal dt As DataTable) As entityMast

        Dim Entity As New entityMast()
        Dim Row As DataRow

        With Entity
            Row = dt.Rows(0)
            ' ConvNullToString turns NULL text columns into empty strings, so the entity's text
            ' properties are never left unset by a NULL.
            .No = Converter.ConvNullToString(Row.Item("No"), "")
            .Ichi = Converter.ConvNullToString(Row.Item("行位置"), "")
            .Meisyo = Converter.ConvNullToString(Row.Item("備考名称"), "")

            If Not IsDBNull(Row.Item("登録日")) Then
                ' The date is formatted to yyyy/MM/dd and parsed back with CDate, so the entity
                ' gets midnight of that day without the time part. A DBNull date leaves the
                ' property at its default.
                .TorokuBi = CDate(Converter.ConvDateToString(CDate(Row.Item("登録日")), "yyyy/MM/dd", CStr(Date.MinValue)))
            End If

            If Not IsDBNull(Row.Item("更新日")) Then
                .KoshinBi = CDate(Converter.ConvDateToString(CDate(Row.Item("更新日")), "yyyy/MM/dd", CStr(Date.MinValue)))
            End If

            ' DBNull maps to 0, a value matching "False" maps to 0, and "True" or any other value
            ' maps to 1, so unexpected values are never read as 0.
            If IsDBNull(Row.Item("削除フラグ")) Then
                .DelFlg = 0
            Else
                Select Case Row.Item("削除フラグ")
                    Case "False" : .DelFlg = 0
                    Case "True" : .DelFlg = 1
                    Case Else : .DelFlg = 1
                End Select
            End If

            ' The user columns use the same NULL-to-empty-string conversion as the text columns
            ' above.
            .TorokuUser = Converter.ConvNullToString(Row.Item("登録ユーザ"), "")
            .KoshinUser = Converter.ConvNullToString(Row.Item("更新ユーザ"), "")
        End With

        Return Entity

    End Function

#End Region

End Class
End Namespace
