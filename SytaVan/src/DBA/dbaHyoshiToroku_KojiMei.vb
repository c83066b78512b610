' Reads and maintains the rows of the SQL Server table 表紙登録_工事名, covering listing, filtered
' search, lookup by name, insert, update and delete. Every public method gets its connection
' through Helper.GetConnection with the same arguments. Each builds its SQL text in a paired
' private Create…SQL function and passes values as named parameters rather than in the text.
' Searches return a DataTable or a single entityMast, with Nothing standing for no rows. Insert
' and Update each come in two overloads: one opens its own connection and transaction, the other
' runs inside a transaction the caller supplies so several writes commit together; the deletes
' exist only in the transaction-taking form.
Imports MelleRa
Imports MelleRa.DBA
Imports System.Text
Imports EvmeFen.Converter
Imports SytaVan.Entity

Namespace DBA

    ''' <summary>
    ''' Holds no fields of its own; each call builds fresh SQL and parameters, so one instance can
    ''' serve any number of calls in any order.
    ''' </summary>
    Public Class dbaHyoshiToroku_KojiMei
        Inherits DataAccessBase


        ' ----- 表紙工事名検索ボタン押下で一覧にリストに表示する処理 ------

        Public Function SelectListData() As DataTable

            ' Returns every row of the table ordered by 位置, with no filter. An empty result comes
            ' back as Nothing rather than an empty table, so callers must test for Nothing before
            ' binding.
            Dim ds As DataSet = Nothing

            ds = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer),
                                        CommandType.Text,
                                        CreateListDataSQL())

            ' The checks run left to right with OrElse, so Rows.Count is read only once the
            ' DataSet and its first table are known to exist.
            If IsNothing(ds) OrElse IsNothing(ds.Tables(0)) OrElse ds.Tables(0).Rows.Count = 0 Then
                Return Nothing
            Else
                Return ds.Tables(0)
            End If

        End Function


        ''' <summary>
        ''' Builds an unfiltered SELECT *, so the grid receives whatever columns the table currently
        ''' has, in 位置 order.
        ''' </summary>
        Private Function CreateListDataSQL() As String

            Dim sb As New StringBuilder

            With sb
                .Append("Select " & vbCrLf)
                .Append(vbTab & "*    " & vbCrLf)
                .Append("From " & vbCrLf)
                .Append(vbTab & "表紙登録_工事名 " & vbCrLf)
                .Append("Order By " & vbCrLf)
                .Append(vbTab & "位置 " & vbCrLf)
            End With

            Return sb.ToString

        End Function

        ''' <summary>
        ''' Filtered search. A string filter left as Nothing or empty adds no condition, because
        ''' VB's = Nothing test on a String is true for both. The deletion flag is always applied,
        ''' so one call never lists active and deleted rows together.
        ''' </summary>
        Public Function SelectListData2(ByVal strName As String, _
                                        ByVal bolDelFlg As Boolean, _
                                        ByVal strTorokubiST As String, _
                                        ByVal strTorokubiEN As String, _
                                        ByVal strKoshinbiST As String, _
                                        ByVal strKoshinbiEN As String, _
                                        ByVal strTorokuUser As String, _
                                        ByVal strKoshinUser As String) As DataTable

            'パラメータ解析準備
            Dim ArySearch As New ArrayList
            ' ClsParam and ArySearch are handed to CreateListDataSQL2, which records a parameter
            ' for each condition it writes. The SQL text and the parameter list must come from the
            ' same call so every placeholder has a matching value.
            Dim ClsParam As New ParamController

            Dim ds As DataSet = Nothing
            ' Declared with one slot and passed to ConvArrayToParam together with the collected
            ' list, before the query runs.
            Dim ArySearchParams(0) As IDataParameter

            Dim strSQL As String = CreateListDataSQL2(strName, bolDelFlg, strTorokubiST, strTorokubiEN, strKoshinbiST, strKoshinbiEN, strTorokuUser, strKoshinUser, ArySearch, ClsParam)
            ClsParam.ConvArrayToParam(ArySearch, ArySearchParams)

            ds = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer),
                                       CommandType.Text,
                                       strSQL,
                                       ArySearchParams)

            ' Same Nothing-on-empty rule as SelectListData.
            If IsNothing(ds) OrElse IsNothing(ds.Tables(0)) OrElse ds.Tables(0).Rows.Count = 0 Then
                Return Nothing
            Else
                Return ds.Tables(0)
            End If

        End Function


        ''' <summary>
        ''' Returns the SQL text and, through ArySearch, the parameters for it; clsParam is used
        ''' only to append to that list.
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
                                            ByRef clsParam As ParamController) As String

            Dim sb As New StringBuilder

            With sb
                .Append("Select          " & vbCrLf)
                .Append(vbTab & "NO,          " & vbCrLf)
                .Append(vbTab & "位置,          " & vbCrLf)
                .Append(vbTab & "名称,        " & vbCrLf)
                .Append(vbTab & "削除フラグ,  " & vbCrLf)
                .Append(vbTab & "登録日,      " & vbCrLf)
                .Append(vbTab & "登録ユーザ,  " & vbCrLf)
                .Append(vbTab & "更新日,      " & vbCrLf)
                .Append(vbTab & "更新ユーザ   " & vbCrLf)
                .Append("From " & vbCrLf)
                .Append(vbTab & "表紙登録_工事名 " & vbCrLf)
                .Append("Where " & vbCrLf)
                ' Puts a condition on NO first so that every optional condition below can start
                ' with AND, whichever of them are present.
                .Append("   (NO <> '')          " & vbCrLf)

                If strName = Nothing Then
                    '表紙工事名が空欄の場合
                    '何もしない
                Else
                    .Append(" AND " & vbCrLf)
                    .Append(vbTab & "名称 like @strName  " & vbCrLf)
                    ' The value is wrapped in % on both sides, so LIKE matches the text anywhere
                    ' in 名称; for example abc becomes %abc%.
                    clsParam.AttachParameter(ArySearch, "@strName", "%" & strName & "%")
                End If
                .Append(" AND " & vbCrLf)
                .Append("  (削除フラグ = @bolDelFlg) " & vbCrLf)
                ' Added unconditionally, so @bolDelFlg is always in the parameter list; passing
                ' False lists only rows whose flag is off.
                clsParam.AttachParameter(ArySearch, "@bolDelFlg", bolDelFlg)

                ' The start and end of the registration-date range form three exclusive cases
                ' under one AND, so exactly one condition group follows it: start only (>=), end
                ' only (<=), or both (inclusive range).
                If strTorokubiST = Nothing And strTorokubiEN = Nothing Then
                    '登録日両方空欄の場合
                    '何もしない
                Else
                    .Append(" AND " & vbCrLf)
                    ' CONVERT style 111 renders the date as yyyy/mm/dd and drops the time, and the
                    ' comparison is between strings. Bounds must therefore be zero-padded
                    ' yyyy/MM/dd text so that string order matches date order, and an end bound
                    ' includes the whole of that day.
                    If strTorokubiST <> Nothing And strTorokubiEN = Nothing Then
                        '登録日始の欄に値があり、登録日終の欄が空欄の場合
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) " & vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)
                    End If
                    If strTorokubiST = Nothing And strTorokubiEN <> Nothing Then
                        '登録日始の欄が空欄で、登録日終の欄に値がある場合
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) " & vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)
                    End If
                    ' With both bounds present, the two comparisons are joined with AND and both
                    ' parameters are attached; a start later than the end yields no rows rather
                    ' than an error.
                    If strTorokubiST <> Nothing And strTorokubiEN <> Nothing Then
                        '登録日両方に値がある場合
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) " & vbCrLf)
                        .Append("AND " & vbCrLf)
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) " & vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)
                        clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)
                    End If
                End If

                ' Same three-case scheme as the registration date, applied to 更新日 with its own
                ' parameter names so both ranges can be used together. A row whose 更新日 is NULL
                ' fails any comparison and drops out whenever an update-date bound is given.
                If strKoshinbiST = Nothing And strKoshinbiEN = Nothing Then
                    '更新日両方空欄の場合
                    '何もしない
                Else
                    .Append(" AND " & vbCrLf)
                    If strKoshinbiST <> Nothing And strKoshinbiEN = Nothing Then
                        '更新日始の欄に値があり、更新日終の欄が空欄の場合
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinbiST) " & vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strKoshinbiST", strKoshinbiST)
                    End If
                    If strKoshinbiST = Nothing And strKoshinbiEN <> Nothing Then
                        '更新日始の欄が空欄で、更新日終の欄に値がある場合
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinbiEN) " & vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strKoshinbiEN", strKoshinbiEN)
                    End If
                    If strKoshinbiST <> Nothing And strKoshinbiEN <> Nothing Then
                        '更新日両方に値がある場合
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinbiST) " & vbCrLf)
                        .Append("AND " & vbCrLf)
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinbiEN) " & vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strKoshinbiST", strKoshinbiST)
                        clsParam.AttachParameter(ArySearch, "@strKoshinbiEN", strKoshinbiEN)
                    End If
                End If

                ' User filters are substring matches like the name filter and are independent, so
                ' setting both keeps only rows matching both.
                If strTorokuUser = Nothing Then
                    '登録ユーザが空欄の場合
                    '何もしない
                Else
                    .Append(" AND " & vbCrLf)
                    .Append(vbTab & "登録ユーザ like @strTorokuUser  " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strTorokuUser", "%" & strTorokuUser & "%")
                End If

                If strKoshinUser = Nothing Then
                    '更新ユーザが空欄の場合
                    '何もしない
                Else
                    .Append(" AND " & vbCrLf)
                    .Append(vbTab & "更新ユーザ like @strKoshinUser  " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strKoshinUser", "%" & strKoshinUser & "%")
                End If

                ' Rows come back in 位置 order, the same order as SelectListData.
                .Append("   ORDER BY       " & vbCrLf)
                .Append("            位置    " & vbCrLf)
            End With

            Return sb.ToString

        End Function

        ' ----- DB接続 工事名追加DB処理 ------

        Public Function SelectUserData(Meisyo As String) As entityMast

            Dim ds As DataSet = Nothing

            ' Looks up by exact 名称 equality. When several rows share the name, only the first
            ' returned row is converted, and with no ORDER BY this SQL does not fix which row is
            ' first.
            Dim pMeisyo As IDataParameter = Helper.CreateHasSettedParameter("@Meisyo", Meisyo)

            ds = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer),
                                       CommandType.Text,
                                       CreateUserDataSQL(),
                                       pMeisyo)

            ' Nothing means no row has that name; otherwise the first row becomes an entityMast.
            If IsNothing(ds) OrElse IsNothing(ds.Tables(0)) OrElse ds.Tables(0).Rows.Count = 0 Then
                Return Nothing
            Else
                Return ConvertDataSetToEntity(ds.Tables(0))
            End If

        End Function


        Private Function CreateUserDataSQL() As String

            Dim sb As New StringBuilder

            With sb
                .Append("Select           " & vbCrLf)
                .Append(vbTab & "NO,           " & vbCrLf)
                .Append(vbTab & "位置,           " & vbCrLf)
                .Append(vbTab & "名称,         " & vbCrLf)
                .Append(vbTab & "削除フラグ,   " & vbCrLf)
                .Append(vbTab & "登録日,       " & vbCrLf)
                .Append(vbTab & "登録ユーザ,   " & vbCrLf)
                .Append(vbTab & "更新日,       " & vbCrLf)
                .Append(vbTab & "更新ユーザ    " & vbCrLf)
                .Append("From " & vbCrLf)
                .Append(vbTab & "dbo.表紙登録_工事名 " & vbCrLf)
                .Append("Where " & vbCrLf)
                .Append(vbTab & "名称 = @Meisyo " & vbCrLf)
            End With

            Return sb.ToString

        End Function

        ''' <summary>
        ''' Maps the first row of dt to an entityMast; dt must have at least one row, which
        ''' SelectUserData checks before calling.
        ''' </summary>
        Private Function ConvertDataSetToEntity(dt As DataTable) As entityMast

            Dim Entity As New entityMast

            With Entity
                Dim dr As DataRow

                dr = dt.Rows(0)

                .No = ConvNullToString(dr("No"), "")
                .Ichi = ConvNullToString(dr("位置"), "")
                .Meisyo = ConvNullToString(dr("名称"), "")

                ' Dates are set only when the column is not NULL; a NULL date leaves the property
                ' at whatever value a new entityMast holds.
                If Not IsDBNull(dr("登録日")) Then .TorokuBi = ConvDateToString(CDate(dr("登録日")), "yyyy/MM/dd", DateTime.MinValue)
                If Not IsDBNull(dr("更新日")) Then .KoshinBi = ConvDateToString(CDate(dr("更新日")), "yyyy/MM/dd", DateTime.MinValue)

                ' Maps the deletion flag to 0 or 1. NULL and values equal to "False" give 0, while
                ' "True" and anything else give 1, so an unexpected value is treated as deleted.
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
                .TorokuUser = ConvNullToString(dr("登録ユーザ"), "")
                .KoshinUser = ConvNullToString(dr("更新ユーザ"), "")
            End With

            Return Entity

        End Function

        ''' <summary>
        ''' Self-contained insert: opens a connection, runs the transactional overload under
        ''' ReadCommitted and commits, returning the count reported by ExecuteNonQuery.
        ''' </summary>
        Public Function Insert(entity As entityMast) As Integer

            Dim ret As Integer = 0
            Dim Conn As IDbConnection = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
            Dim tran As IDbTransaction = Nothing

            Try
                Conn.Open()
                tran = Conn.BeginTransaction(IsolationLevel.ReadCommitted)
                ret = Me.Insert(tran, entity)

                tran.Commit()
            Catch ex As Exception
                ' tran is still Nothing if Open or BeginTransaction failed, so rollback is
                ' attempted only when a transaction exists. Throw then rethrows the original
                ' exception to the caller.
                If Not IsNothing(tran) Then
                    tran.Rollback()
                End If
                Throw
            Finally
                ' Runs on success and on failure alike, disposing the transaction before the
                ' connection it belongs to.
                If Not IsNothing(tran) Then
                    tran.Dispose()
                End If
                If Not IsNothing(Conn) Then
                    Conn.Dispose()
                End If
            End Try

            Return ret

        End Function

        ''' <summary>
        ''' Inserts one row within the caller's transaction, so the caller commits or rolls back. NO
        ''' is not in the column list, so its value is left to the table definition.
        ''' </summary>
        Public Function Insert(tran As IDbTransaction, entity As entityMast) As Integer

            Dim p(6) As IDataParameter

            p(0) = Helper.CreateHasSettedParameter("Ichi", entity.Ichi)
            p(1) = Helper.CreateHasSettedParameter("Name", entity.Meisyo)
            p(2) = Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg)
            p(3) = Helper.CreateHasSettedParameter("TorokuBi", entity.TorokuBi)
            ' DateTime.MinValue is taken to mean no update date and is stored as NULL; TorokuBi
            ' gets no such check and is sent as is.
            If entity.KoshinBi = DateTime.MinValue Then
                p(4) = Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
            Else
                p(4) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
            End If
            p(5) = Helper.CreateHasSettedParameter("TorokuUser", entity.TorokuUser)
            p(6) = Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

            ' Returns the affected-row count; for this single-row INSERT it is 1 on success.
            Return Helper.ExecuteNonQuery(tran,
                                          CommandType.Text,
                                          CreateInsertSQL(),
                                          p)

        End Function


        Private Function CreateInsertSQL() As String

            Dim sb As New StringBuilder

            With sb
                .Append("INSERT INTO 表紙登録_工事名 " & vbCrLf)
                .Append("( " & vbCrLf)
                .Append(vbTab & "位置,               " & vbCrLf)
                .Append(vbTab & "名称,             " & vbCrLf)
                .Append(vbTab & "削除フラグ,       " & vbCrLf)
                .Append(vbTab & "登録日,           " & vbCrLf)
                .Append(vbTab & "更新日,           " & vbCrLf)
                .Append(vbTab & "登録ユーザ,       " & vbCrLf)
                .Append(vbTab & "更新ユーザ        " & vbCrLf)
                .Append(") " & vbCrLf)
                .Append("VALUES " & vbCrLf)
                .Append("( " & vbCrLf)
                .Append(vbTab & "@Ichi,              " & vbCrLf)
                .Append(vbTab & "@Name,            " & vbCrLf)
                .Append(vbTab & "@DelFlg,          " & vbCrLf)
                .Append(vbTab & "@TorokuBi,        " & vbCrLf)
                .Append(vbTab & "@KoshinBi,        " & vbCrLf)
                .Append(vbTab & "@TorokuUser,      " & vbCrLf)
                .Append(vbTab & "@KoshinUser       " & vbCrLf)
                .Append(") " & vbCrLf)
            End With

            Return sb.ToString

        End Function

        ' ----- DB接続 工事名削除DB処理 ------

        Public Function Delete(tran As IDbTransaction, entity As entityMast) As Integer

            Dim p(0) As IDataParameter

            ' Deletes the row whose NO matches, the same key Update uses. It runs only in a
            ' transaction the caller supplies, so the delete commits or rolls back with whatever
            ' else the caller runs in it.
            p(0) = Helper.CreateHasSettedParameter("@No", entity.No)

            Return Helper.ExecuteNonQuery(tran,
                                          CommandType.Text,
                                       CreateDeleteSQL(),
                                       p)

        End Function


        Private Function CreateDeleteSQL() As String

            Dim sb As New StringBuilder

            With sb
                .Append("DELETE FROM 表紙登録_工事名 " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append(vbTab & "NO = @No " & vbCrLf)
            End With

            Return sb.ToString

        End Function


        Public Function Delete2(tran As IDbTransaction, entity As entityMast) As Integer

            Dim p(0) As IDataParameter

            ' Deletes by 位置 instead of NO, so every row sharing that position is removed, not just
            ' one.
            p(0) = Helper.CreateHasSettedParameter("@Ichi", entity.Ichi)

            Return Helper.ExecuteNonQuery(tran,
                                          CommandType.Text,
                                       CreateDeleteSQL2(),
                                       p)

        End Function


        Private Function CreateDeleteSQL2() As String

            Dim sb As New StringBuilder

            With sb
                .Append("DELETE FROM 表紙登録_工事名 " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append(vbTab & "位置 = @Ichi " & vbCrLf)
            End With

            Return sb.ToString

        End Function

        ' ----- DB接続 工事名更新DB処理 ------

        Public Function Update(entity As entityMast) As Integer

            Dim ret As Integer = 0
            Dim Conn As IDbConnection = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
            Dim tran As IDbTransaction = Nothing

            Try
                Conn.Open()
                ' Same open, ReadCommitted transaction, commit, rollback-and-rethrow and dispose
                ' sequence as Insert(entity).
                tran = Conn.BeginTransaction(IsolationLevel.ReadCommitted)
                ret = Me.Update(tran, entity)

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
                If Not IsNothing(Conn) Then
                    Conn.Dispose()
                End If
            End Try

            Return ret

        End Function

        ''' <summary>
        ''' Rewrites position, name, flag and update fields of the row whose NO matches. 登録日 and
        ''' 登録ユーザ are not in the SET list, so the registration record is kept.
        ''' </summary>
        Public Function Update(tran As IDbTransaction, entity As entityMast) As Integer

            Dim p(5) As IDataParameter

            p(0) = Helper.CreateHasSettedParameter("No", entity.No)
            p(1) = Helper.CreateHasSettedParameter("Ichi", entity.Ichi)
            p(2) = Helper.CreateHasSettedParameter("Name", entity.Meisyo)
            p(3) = Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg)

            ' As in Insert, a MinValue update date is written as NULL, clearing any earlier 更新日 on
            ' the row.
            If entity.KoshinBi = DateTime.MinValue Then
                p(4) = Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
            Else
                p(4) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
            End If
            p(5) = Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

            Return Helper.ExecuteNonQuery(tran,
                                          CommandType.Text,
                                          CreateUpdateSQL(),
                                          p)

        End Function

        Private Function CreateUpdateSQL() As String

            Dim sb As New StringBuilder

            With sb
                .Append("UPDATE 表紙登録_工事名           " & vbCrLf)
                .Append("SET " & vbCrLf)
                .Append(vbTab & "位置          = @Ichi,            " & vbCrLf)
                .Append(vbTab & "名称          = @Name,          " & vbCrLf)
                .Append(vbTab & "削除フラグ    = @DelFlg,        " & vbCrLf)
                .Append(vbTab & "更新日        = @KoshinBi,      " & vbCrLf)
                .Append(vbTab & "更新ユーザ    = @KoshinUser     " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                ' Keyed only by NO; a NO that matches nothing updates zero rows and returns 0
                ' without raising an error.
                .Append(vbTab & "NO     = @No                   " & vbCrLf)
            End With

            Return sb.ToString

        End Function

        ' ----- 工事名取得処理 ------

        Public Function GetName(No As String) As String

            Dim p(0) As IDataParameter

            ' The query selects the NO column for an exact NO match, so a non-empty result can
            ' only be that same NO. When no row matches, the empty-string fallback given to
            ' ConvNullToString is what is returned, so the result works as an existence check.
            p(0) = Helper.CreateHasSettedParameter("@No", No)

            Dim strNo As String
            strNo = ConvNullToString(Helper.ExecuteScalar(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer),
                                     CommandType.Text,
                                     CreateGetNameSQL(),
                                     p), "")

            Return strNo

        End Function


        ''' <summary>
        ''' Selects NO by NO, so the statement returns at most the key it was given and reads no
        ''' other column.
        ''' </summary>
        Private Function CreateGetNameSQL() As String

            Dim sb As New StringBuilder

            With sb
                .Append("SELECT NO FROM 表紙登録_工事名 " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append(vbTab & "NO = @No " & vbCrLf)
            End With

            Return sb.ToString

        End Function

    End Class

End Namespace
