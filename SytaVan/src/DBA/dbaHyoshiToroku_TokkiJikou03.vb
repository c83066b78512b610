' Reads and writes the table 表紙登録_特記事項03 over a SQL Server connection from GetConnection("1",
' "外堀", "", ConnectionType.SqlServer), with each public method paired with a private builder that
' returns its SQL text. The read methods return Nothing instead of an empty result when the query
' yields no rows, so callers must test for Nothing. SelectUserData turns the first matching row
' into an entityMast through ConvertDataSetToEntity, and Insert and Update take an entityMast
' apart into named parameters. Insert and Update each have a parameterless-transaction overload
' that opens a connection, starts a ReadCommitted transaction, delegates to the overload taking a
' transaction, then commits, or rolls back and rethrows. Delete and Delete2 exist only in the
' transactional form, so the caller owns the transaction and its commit.
Imports MelleRa
Imports MelleRa.DBA.Helper
Imports MelleRa.DBA.DbCommon
Imports System.Text
Imports SytaVan.Entity
Imports EvmeFen

Namespace DBA
''' <summary>
''' Uses ExecuteDataset, ExecuteNonQuery, ExecuteScalar, GetConnection and CreateHasSettedParameter
''' without qualification, and every query here names the same database through the same connection
''' arguments.
''' </summary>
Public Class dbaHyoshiToroku_TokkiJikou03
    Inherits MelleRa.DBA.DataAccessBase

#Region "データの取得(表示リストに表示されるデータ)"
    ''' <summary>
    ''' データの取得(表示リストの表示用)
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SelectListData() As DataTable
        ' The connection object is created inline and handed straight to ExecuteDataset; no
        ' transaction is involved, so the read sees whatever is committed at that moment.
        Dim ds As DataSet = ExecuteDataset(GetConnection("1", "外堀", "", ConnectionType.SqlServer), _
                                           CommandType.Text, _
                                           CreateListDataSQL())
        ' Three separate exits all yield Nothing: no DataSet, no first table, or a table with zero
        ' rows. A caller therefore never receives an empty DataTable from this method.
        If IsNothing(ds) = True Then
            Return Nothing
        End If
        If IsNothing(ds.Tables(0)) = True Then
            Return Nothing
        End If
        If ds.Tables(0).Rows.Count = 0 Then
            Return Nothing
        End If
        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' データ取得用SQL文の作成
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CreateListDataSQL() As String
        ' Selects every column with *, so the returned table's columns follow the table
        ' definition, sorted by 位置. The vbCrLf fragments only lay the text out on lines; SQL
        ' Server reads them as whitespace.
        Dim sb As New StringBuilder
        With sb
            .Append("Select ")
            .Append(vbCrLf)
            .Append("	*    ")
            .Append(vbCrLf)
            .Append("From ")
            .Append(vbCrLf)
            .Append("	表紙登録_特記事項03 ")
            .Append(vbCrLf)
            .Append("Order By ")
            .Append(vbCrLf)
            .Append("	位置 ")
            .Append(vbCrLf)
        End With
        Return sb.ToString
    End Function
#End Region


#Region "該当するデータの取得"
    ''' <summary>
    ''' Returns the filtered rows as a DataTable, or Nothing when nothing matches, following the
    ''' same three checks as SelectListData.
    ''' </summary>
    Public Function SelectListData2(ByVal strName As String, ByVal bolDelFlg As Boolean, ByVal strTorokubiST As String, ByVal strTorokubiEN As String, ByVal strKoshinbiST As String, ByVal strKoshinbiEN As String, ByVal strTorokuUser As String, ByVal strKoshinUser As String) As DataTable

        Dim ArySearch As New ArrayList
        Dim clsParam As New ParamController
        Dim ds As DataSet
        Dim Param(0) As IDataParameter

        ' The builder appends SQL text and fills ArySearch in the same pass, so each placeholder
        ' it writes gets exactly one matching parameter entry; calling it is what populates
        ' ArySearch and clsParam.
        Dim strSQL As String = CreateListDataSQL2(strName, bolDelFlg, strTorokubiST, strTorokubiEN, strKoshinbiST, strKoshinbiEN, strTorokuUser, strKoshinUser, ArySearch, clsParam)

        ' ConvArrayToParam turns the collected ArrayList entries into the IDataParameter array
        ' handed to ExecuteDataset below.
        clsParam.ConvArrayToParam(ArySearch, Param)

        ds = ExecuteDataset(GetConnection("1", "外堀", "", ConnectionType.SqlServer), CommandType.Text, strSQL, Param)

        If IsNothing(ds) = True Then Return Nothing
        If IsNothing(ds.Tables(0)) = True Then Return Nothing
        If ds.Tables(0).Rows.Count = 0 Then Return Nothing

        Return ds.Tables(0)

    End Function

    Private Function CreateListDataSQL2(ByVal strName As String, ByVal bolDelFlg As Boolean, ByVal strTorokubiST As String, ByVal strTorokubiEN As String, ByVal strKoshinbiST As String, ByVal strKoshinbiEN As String, ByVal strTorokuUser As String, ByVal strKoshinUser As String, ByRef ArySearch As ArrayList, ByRef clsParam As ParamController) As String

        Dim sb As New StringBuilder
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
            .Append("	表紙登録_特記事項03 ")
            .Append(vbCrLf)
            .Append("Where ")
            .Append(vbCrLf)
            .Append("   (NO <> '')          ")
            .Append(vbCrLf)
            '名称
            If strName <> Nothing Then
                ' In VB a string compared with Nothing treats Nothing as the empty string, so both
                ' Nothing and "" skip this filter. The value is wrapped in % for a substring
                ' match, and any % or _ the user types also act as LIKE wildcards.
                .Append(" AND ")
                .Append(vbCrLf)
                .Append("	名称 like @strName  ")
                .Append(vbCrLf)
                clsParam.AttachParameter(ArySearch, "@strName", "%" & strName & "%")
            End If
            '削除フラグ
            .Append(" AND ")
            .Append(vbCrLf)
            ' Unlike the other conditions, the delete flag is always added, so one search returns
            ' either deleted rows or live rows, never both.
            .Append("  (削除フラグ = @bolDelFlg) ")
            .Append(vbCrLf)
            clsParam.AttachParameter(ArySearch, "@bolDelFlg", bolDelFlg)
            '登録日
            If strTorokubiST <> Nothing Or strTorokubiEN <> Nothing Then
                ' Exactly one of the three inner branches runs, depending on which of start and
                ' end is given. Style 111 renders 登録日 as yyyy/mm/dd text, which is compared as a
                ' string with the parameter. Inputs must use the same zero-padded yyyy/MM/dd form
                ' to compare correctly, and dropping the time makes the end day inclusive.
                .Append(" AND ")
                .Append(vbCrLf)
                If strTorokubiST <> Nothing And strTorokubiEN = Nothing Then
                    ' With only a start given, rows from that day onward match, and only
                    ' @strTorokubiST is attached.
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) ")
                    .Append(vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)
                End If
                If strTorokubiST = Nothing And strTorokubiEN <> Nothing Then
                    ' With only an end given, rows up to and including that day match, and only
                    ' @strTorokubiEN is attached.
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) ")
                    .Append(vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)
                End If
                If strTorokubiST <> Nothing And strTorokubiEN <> Nothing Then
                    ' When both bounds are given, both comparisons share the single leading AND
                    ' written above and are joined by their own AND, and both parameters are
                    ' attached.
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
            '更新日
            If strKoshinbiST <> Nothing Or strKoshinbiEN <> Nothing Then
                ' Same three-way handling as the registration date, applied to 更新日 with the
                ' @strKoshinbi parameters. The same zero-padded yyyy/MM/dd text form is required
                ' for correct string comparison.
                .Append(" AND ")
                .Append(vbCrLf)
                If strKoshinbiST <> Nothing And strKoshinbiEN = Nothing Then
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinbiST) ")
                    .Append(vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strKoshinbiST", strKoshinbiST)
                End If
                If strKoshinbiST = Nothing And strKoshinbiEN <> Nothing Then
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinbiEN) ")
                    .Append(vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strKoshinbiEN", strKoshinbiEN)
                End If
                If strKoshinbiST <> Nothing And strKoshinbiEN <> Nothing Then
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
            '登録ユーザ
            If strTorokuUser <> Nothing Then
                ' Partial match on the registering user, wrapped in % like the name filter and
                ' skipped when empty or Nothing.
                .Append(" AND ")
                .Append(vbCrLf)
                .Append("	登録ユーザ like @strTorokuUser  ")
                .Append(vbCrLf)
                clsParam.AttachParameter(ArySearch, "@strTorokuUser", "%" & strTorokuUser & "%")
            End If
            '更新ユーザ
            If strKoshinUser <> Nothing Then
                ' Partial match on the updating user, handled the same way as the registering
                ' user.
                .Append(" AND ")
                .Append(vbCrLf)
                .Append("	更新ユーザ like @strKoshinUser  ")
                .Append(vbCrLf)
                clsParam.AttachParameter(ArySearch, "@strKoshinUser", "%" & strKoshinUser & "%")
            End If
            ' ORDER BY must come after every optional filter, which is why it is appended last.
            .Append("   ORDER BY       ")
            .Append(vbCrLf)
            .Append("            位置    ")
            .Append(vbCrLf)
        End With
        Return sb.ToString
    End Function
#End Region

#Region "該当するデータの取得"

    ''' <summary>
    ''' データの取得(該当データ)
    ''' </summary>
    ''' <param name="Meisyo">名称</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SelectUserData(ByVal Meisyo As String) As entityMast

        ' Looks up a row by exact 名称 and returns it as an entityMast, or Nothing when no row
        ' matches.
        Dim ds As DataSet
        Dim Param(0) As IDataParameter

        ' The parameter is named with @ here, matching @Meisyo in the SQL from CreateUserDataSQL.
        Param(0) = CreateHasSettedParameter("@Meisyo", Meisyo)

        ds = ExecuteDataset(GetConnection("1", "外堀", "", ConnectionType.SqlServer), _
                           CommandType.Text, _
                           CreateUserDataSQL(), _
                           Param)

        If IsNothing(ds) = True Then Return Nothing
        If IsNothing(ds.Tables(0)) = True Then Return Nothing
        If ds.Tables(0).Rows.Count = 0 Then Return Nothing

        ' Only the first row is converted. If several rows share the same 名称, which one is first
        ' is not fixed, because this query has no ORDER BY.
        Return ConvertDataSetToEntity(ds.Tables(0))

    End Function

    ''' <summary>
    ''' 該当データ取得用SQL文の作成
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CreateUserDataSQL() As String

        Dim sb As New StringBuilder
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
            .Append("	dbo.表紙登録_特記事項03 ")
            .Append(vbCrLf)

            .Append("Where ")
            .Append(vbCrLf)

            ' Exact equality rather than LIKE, so case and whitespace rules follow the column's
            ' collation on the server.
            .Append("	名称 = @Meisyo ")
            .Append(vbCrLf)

        End With

        Return sb.ToString
    End Function

    ''' <summary>
    ''' DataSetからEntityへ変換
    ''' </summary>
    ''' <param name="dt">DataSet</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ConvertDataSetToEntity(ByVal dt As DataTable) As entityMast
        ' Reads only Rows(0), so the caller must already have checked that the table has at least
        ' one row, as SelectUserData does. The lookup "No" finds the column NO because DataTable
        ' column lookup falls back to a case-insensitive match.
        Dim user As New entityMast
        Dim dr As DataRow

        With user
            dr = dt.Rows(0)
            .No = Converter.ConvNullToString(dr.Item("No"))
            .Ichi = Converter.ConvNullToString(dr.Item("位置"))
            .Meisyo = Converter.ConvNullToString(dr.Item("名称"))
            ' The date is formatted to yyyy/MM/dd text and parsed back with CDate, so the time of
            ' day is dropped. When the column is null, TorokuBi is not assigned at all.
            If IsDBNull(dr.Item("登録日")) = False Then
                .TorokuBi = CDate(Converter.ConvDateToString(dr.Item("登録日"), "yyyy/MM/dd", DateTime.MinValue))
            End If
            If IsDBNull(dr.Item("更新日")) = False Then
                .KoshinBi = CDate(Converter.ConvDateToString(dr.Item("更新日"), "yyyy/MM/dd", DateTime.MinValue))
            End If
            ' Null maps to 0. Otherwise the Boolean column is compared late-bound with the strings
            ' "False" and "True". Only a False value gives 0; every other non-null value,
            ' including unexpected ones through Case Else, gives 1.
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
            ' Both user columns go through ConvNullToString, like No, Ichi and Meisyo above, so
            ' database nulls are converted there rather than assigned directly.
            .TorokuUser = Converter.ConvNullToString(dr.Item("登録ユーザ"))
            .KoshinUser = Converter.ConvNullToString(dr.Item("更新ユーザ"))
        End With

        Return user
    End Function
#End Region

#Region "データの登録"

    ''' <summary>
    ''' データの登録
    ''' </summary>
    ''' <param name="entity">登録する内容</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Insert(ByVal entity As entityMast) As Integer

        ' rtn stays 0 unless the inner Insert returns. If Open or BeginTransaction throws, tran is
        ' still Nothing, so the Catch skips Rollback and only rethrows.
        Dim rtn As Integer = 0
        Dim cn As IDbConnection = GetConnection("1", "外堀", "", ConnectionType.SqlServer)
        Dim tran As IDbTransaction = Nothing
        Try
            cn.Open()
            tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)
            ' Calls the transactional overload below, so the SQL and parameter mapping live in one
            ' place for both entry points.
            rtn = Insert(tran, entity)

            tran.Commit()
        Catch ex As Exception
            If IsNothing(tran) = False Then
                tran.Rollback()
            End If
            ' A bare Throw rethrows the original exception with its stack trace after the
            ' rollback.
            Throw   '呼び出し元にエラーが発生したことを伝える
        Finally
            ' Finally disposes the transaction before the connection on every path, including
            ' after the rethrow.
            If IsNothing(tran) = False Then
                tran.Dispose()
            End If
            If IsNothing(cn) = False Then
                cn.Dispose()
            End If
        End Try
        Return rtn

    End Function

    ''' <summary>
    ''' データの登録(トランザクション)
    ''' </summary>
    ''' <param name="tran">トランザクション</param>
    ''' <param name="entity">登録する内容</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Insert(ByVal tran As IDbTransaction, ByVal entity As entityMast) As Integer

        ' Seven slots, indexes 0 to 6, one per VALUES placeholder. NO is not in the column list,
        ' and entity.No is never sent.
        Dim Param(6) As IDataParameter

        '-パラメータ設定-------------------------
        Param(0) = CreateHasSettedParameter("Ichi", entity.Ichi)
        Param(1) = CreateHasSettedParameter("Name", entity.Meisyo)
        Param(2) = CreateHasSettedParameter("DelFlg", entity.DelFlg)
        Param(3) = CreateHasSettedParameter("TorokuBi", entity.TorokuBi)
        ' DateTime.MinValue is treated as "no update date" and stored as NULL. TorokuBi gets no
        ' such check and is sent as given.
        If entity.KoshinBi = DateTime.MinValue Then
            Param(4) = CreateHasSettedParameter("KoshinBi", DBNull.Value)
        Else
            Param(4) = CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
        End If
        Param(5) = CreateHasSettedParameter("TorokuUser", entity.TorokuUser)
        Param(6) = CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

        ' Runs inside the caller's transaction, so nothing is committed here; the result is
        ' whatever ExecuteNonQuery returns.
        Return ExecuteNonQuery(tran, CommandType.Text, CreateInsertSQL(), Param)

    End Function

    ''' <summary>
    ''' データ登録用SQL文の作成
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CreateInsertSQL() As String

        Dim sb As New StringBuilder
        With sb
            .Append("INSERT INTO 表紙登録_特記事項03 ")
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
        Return sb.ToString
    End Function
#End Region

#Region "データの削除"
    ''' <summary>
    ''' データの削除
    ''' </summary>
    ''' <param name="tran">トランザクション</param>
    ''' <param name="entity">削除対象データのキーが格納されているEntity</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Delete(ByVal tran As IDbTransaction, ByVal entity As entityMast) As Integer

        '-パラメータ設定-------------------------
        Dim Param(0) As IDataParameter
        ' Removes rows whose NO equals entity.No. Only this field of the entity is read.
        Param(0) = CreateHasSettedParameter("@No", entity.No)

        ' Uses the caller's transaction, so the delete takes effect only when the caller commits.
        Return ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL, Param)

    End Function

    ''' <summary>
    ''' データ削除用SQL文の作成
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CreateDeleteSQL() As String

        Dim sb As New StringBuilder
        With sb
            .Append("DELETE FROM 表紙登録_特記事項03 ")
            .Append(vbCrLf)
            .Append("WHERE ")
            .Append(vbCrLf)
            .Append("	NO = @No ")
            .Append(vbCrLf)
        End With

        Return sb.ToString
    End Function
    ''' <summary>
    ''' Deletes by 位置 instead of NO, so every row sharing that position is removed in the caller's
    ''' transaction.
    ''' </summary>
    Public Function Delete2(ByVal tran As IDbTransaction, ByVal entity As entityMast) As Integer

        '-パラメータ設定-------------------------
        Dim Param(0) As IDataParameter
        ' Only entity.Ichi is read; the other entity fields have no effect on which rows are
        ' deleted.
        Param(0) = CreateHasSettedParameter("@Ichi", entity.Ichi)

        Return ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL2, Param)

    End Function

    ''' <summary>
    ''' データ削除用SQL文の作成
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CreateDeleteSQL2() As String

        Dim sb As New StringBuilder
        With sb
            .Append("DELETE FROM 表紙登録_特記事項03 ")
            .Append(vbCrLf)
            .Append("WHERE ")
            .Append(vbCrLf)
            .Append("	位置 = @Ichi ")
            .Append(vbCrLf)
        End With

        Return sb.ToString
    End Function
#End Region

#Region "データの更新"

    ''' <summary>
    ''' データの更新
    ''' </summary>
    ''' <param name="entity">更新する内容</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Update(ByVal entity As entityMast) As Integer

        ' Same open, begin, delegate, commit, or roll back and rethrow sequence as the standalone
        ' Insert, with disposal in Finally.
        Dim rtn As Integer = 0
        Dim cn As IDbConnection = GetConnection("1", "外堀", "", ConnectionType.SqlServer)
        Dim tran As IDbTransaction = Nothing
        Try
            cn.Open()
            tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)
            ' Calls the transactional Update overload, which holds the parameter mapping and SQL
            ' for both entry points.
            rtn = Update(tran, entity)

            tran.Commit()
        Catch ex As Exception
            If IsNothing(tran) = False Then
                tran.Rollback()
            End If
            Throw   '呼び出し元にエラーが発生したことを伝える
        Finally
            If IsNothing(tran) = False Then
                tran.Dispose()
            End If
            If IsNothing(cn) = False Then
                cn.Dispose()
            End If
        End Try
        Return rtn

    End Function

    ''' <summary>
    ''' データの更新(トランザクション)
    ''' </summary>
    ''' <param name="tran">トランザクション</param>
    ''' <param name="entity">登録する内容</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Update(ByVal tran As IDbTransaction, ByVal entity As entityMast) As Integer

        ' Six parameters. 登録日 and 登録ユーザ are not part of the SET list, so an update keeps the
        ' original registration values.
        Dim Param(5) As IDataParameter

        '-パラメータ設定-------------------------
        Param(0) = CreateHasSettedParameter("No", entity.No)
        Param(1) = CreateHasSettedParameter("Ichi", entity.Ichi)
        Param(2) = CreateHasSettedParameter("Name", entity.Meisyo)
        Param(3) = CreateHasSettedParameter("DelFlg", entity.DelFlg)
        ' As in Insert, an unset (MinValue) KoshinBi is written as NULL, overwriting any previous
        ' update date.
        If entity.KoshinBi = DateTime.MinValue Then
            Param(4) = CreateHasSettedParameter("KoshinBi", DBNull.Value)
        Else
            Param(4) = CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
        End If
        Param(5) = CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

        ' Rows are matched by NO. When no row has that NO, the statement changes nothing and
        ' raises no error.
        Return ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL(), Param)

    End Function

    ''' <summary>
    ''' データ更新用SQL文の作成
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CreateUpdateSQL() As String

        Dim sb As New StringBuilder
        With sb
            .Append("UPDATE 表紙登録_特記事項03           ")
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
            .Append("	NO     = @No                   ")
            .Append(vbCrLf)
        End With

        Return sb.ToString
    End Function
#End Region

    ''' <summary>
    ''' The query selects NO, the same column it filters on, so a match returns the value passed in.
    ''' With no matching row, ExecuteScalar yields no value and ConvNullToString decides the
    ''' returned string; this lets the method serve as an existence check by NO.
    ''' </summary>
    Public Function GetName(ByVal No As String) As String
        Dim Param(0) As IDataParameter

        Param(0) = CreateHasSettedParameter("@No", No)

        ' Runs outside any transaction on a new connection from GetConnection, like the other read
        ' methods.
        Dim ret As String = Converter.ConvNullToString(ExecuteScalar(GetConnection("1", "外堀", "", ConnectionType.SqlServer), CommandType.Text, CreateGetNameSQL, Param))
        Return ret
    End Function

    Private Function CreateGetNameSQL() As String

        Dim sb As New StringBuilder
        With sb
            ' Only the first column of the first row reaches the caller, because ExecuteScalar is
            ' used.
            .Append("SELECT NO FROM 表紙登録_特記事項03 ")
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
