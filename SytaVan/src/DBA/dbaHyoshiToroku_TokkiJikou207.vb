' Reads and writes rows of the 表紙登録_特記事項207 table. Each public method pairs with a private builder
' that returns its SQL text. The list queries return the first result table, or Nothing when it
' has no rows, and SelectUserData maps one row into an entityMast through ConvertDataSetToEntity.
' Insert and Update each come in two forms: one opens its own connection and ReadCommitted
' transaction, then commits and disposes, while the other runs inside a transaction the caller
' owns. Delete and Delete2 offer only the caller-owned form. All values reach the SQL as
' parameters, and only SelectListData2 changes the statement text itself, adding a condition for
' each filled search field.
Imports System.Text
Imports EvmeFen
Imports MelleRa.DBA
Namespace DBA
#Region "表紙登録_特記事項207Entity"

''' <summary>
''' Holds no fields of its own, so every method works only from its arguments and the database, and
''' calls do not affect one another.
''' </summary>
Public Class dbaHyoshiToroku_TokkiJikou207
    Inherits MelleRa.DBA.DataAccessBase

#Region "メソッド"
    ''' <summary>
    ''' Returns every column of every row, sorted by 位置. An empty result comes back as Nothing
    ''' rather than as a table with zero rows, so callers must test for Nothing.
    ''' </summary>
    Public Function SelectListData() As DataTable

        ' Every self-connecting method in this class passes the same arguments to GetConnection,
        ' so all of them reach the same database.
        Dim ds As DataSet = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer), CommandType.Text, CreateListDataSQL)
        If Not IsNothing(ds) Then
            If Not IsNothing(ds.Tables(0)) AndAlso ds.Tables(0).Rows.Count <> 0 Then
                Return ds.Tables(0)
            End If
        End If
        Return Nothing
    End Function
    ''' <summary>
    ''' Fixed text with no placeholders, which is why SelectListData passes no parameter array.
    ''' </summary>
    Private Function CreateListDataSQL() As String

        Dim buf As New StringBuilder

        With buf
            .Append("Select " & vbCrLf)
            .Append("	*    " & vbCrLf)
            .Append("From " & vbCrLf)
            .Append("	表紙登録_特記事項207 " & vbCrLf)
            .Append("Order By " & vbCrLf)
            .Append("	位置 " & vbCrLf)
        End With

        Return buf.ToString
    End Function

    ''' <summary>
    ''' Blank arguments drop their condition, except bolDelFlg, which always filters. One call
    ''' therefore returns either deleted or non-deleted rows, never both.
    ''' </summary>
    Public Function SelectListData2(ByVal strName As String _
                                    , ByVal bolDelFlg As Boolean _
                                    , ByVal strTorokubiST As String _
                                    , ByVal strTorokubiEN As String _
                                    , ByVal strKoshinbiST As String _
                                    , ByVal strKoshinbiEN As String _
                                    , ByVal strTorokuUser As String _
                                    , ByVal strKoshinUser As String _
                                    ) As DataTable
        Dim aryParam As New ArrayList
        Dim params(0) As IDataParameter
        Dim cParam As New MelleRa.ParamController
        Dim ds As DataSet
        ' The builder must run before ConvArrayToParam because it fills aryParam with exactly the
        ' placeholders it writes into the SQL. Changing one without the other leaves a placeholder
        ' unbound or a parameter unused.
        Dim listSQL As String = CreateListDataSQL2(strName, bolDelFlg, strTorokubiST, strTorokubiEN, strKoshinbiST, strKoshinbiEN, strTorokuUser, strKoshinUser, aryParam, cParam)

        cParam.ConvArrayToParam(aryParam, params)

        ' Follows the same result rule as SelectListData: a filter that matches zero rows yields
        ' Nothing.
        ds = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer), CommandType.Text, listSQL, params)

        If Not IsNothing(ds) Then
            If Not IsNothing(ds.Tables(0)) AndAlso ds.Tables(0).Rows.Count <> 0 Then
                Return ds.Tables(0)
            End If
        End If
        Return Nothing
    End Function
    ''' <summary>
    ''' ArySearch and clsParam collect one parameter for each placeholder as the WHERE clause grows,
    ''' and SelectListData2 converts them after this returns.
    ''' </summary>
    Private Function CreateListDataSQL2(ByVal strName As String _
                                        , ByVal bolDelFlg As Boolean _
                                        , ByVal strTorokubiST As String _
                                        , ByVal strTorokubiEN As String _
                                        , ByVal strKoshinbiST As String _
                                        , ByVal strKoshinbiEN As String _
                                        , ByVal strTorokuUser As String _
                                        , ByVal strKoshinUser As String _
                                        , ByRef ArySearch As ArrayList _
                                        , ByRef clsParam As MelleRa.ParamController _
                                        ) As String
        Dim buf As New StringBuilder

        With buf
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
            .Append("	表紙登録_特記事項207 " & vbCrLf)
            .Append("Where " & vbCrLf)
            ' This fixed first condition lets every optional condition below begin with AND
            ' without checking whether it is the first.
            .Append("   (NO <> '')          " & vbCrLf)
            ' In VB a String compared with Nothing is treated as empty, so both Nothing and ""
            ' skip this filter. The same rule applies to every optional argument below.
            If strName <> Nothing Then
                .Append(" AND " & vbCrLf)
                .Append("	名称 like @strName  " & vbCrLf)
                ' Wrapping the value in % makes this a contains match. Any % or _ typed by the
                ' user also acts as a LIKE wildcard.
                clsParam.AttachParameter(ArySearch, "@strName", "%" & strName & "%")
            End If

            .Append(" AND " & vbCrLf)
            .Append("  (削除フラグ = @bolDelFlg) " & vbCrLf)
            ' Added unconditionally, since a Boolean argument has no empty state to skip on.
            clsParam.AttachParameter(ArySearch, "@bolDelFlg", bolDelFlg)

            '入力された登録日「開始」「終了」で期間指定による絞り込み

            If strTorokubiST <> Nothing Or strTorokubiEN <> Nothing Then
                ' Once the outer test passes, exactly one of the three branches below matches, so
                ' exactly one date condition follows this AND.
                .Append(" AND " & vbCrLf)

                'strTorokubiSTのみの場合
                If strTorokubiST <> Nothing And strTorokubiEN = Nothing Then
                    ' Style 111 renders the date as yyyy/mm/dd without the time, and the
                    ' comparison is between strings. The argument must therefore use the same
                    ' zero-padded yyyy/MM/dd form for string order to equal date order. A row
                    ' registered late on the start day still passes because only its day part is
                    ' compared.
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)
                End If

                'strTorokubiENのみの場合
                If strTorokubiST = Nothing And strTorokubiEN <> Nothing Then
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)
                End If

                '両方の場合
                If strTorokubiST <> Nothing And strTorokubiEN <> Nothing Then
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) " & vbCrLf)
                    .Append("AND " & vbCrLf)
                    ' Both bounds are inclusive: a row on the end day produces a string equal to
                    ' strTorokubiEN and passes the <= test.
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)
                    clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)
                End If
            End If

            '入力された更新日「開始」「終了」で期間指定による絞り込み

            If strKoshinbiST <> Nothing Or strKoshinbiEN <> Nothing Then
                ' Uses the same start, end or both handling as the registration date, applied to
                ' 更新日. Rows whose 更新日 is NULL fail any comparison and drop out whenever an update
                ' bound is given.
                .Append(" AND " & vbCrLf)

                'strKoshinbiSTのみの場合
                If strKoshinbiST <> Nothing And strKoshinbiEN = Nothing Then
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinbiST) " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strKoshinbiST", strKoshinbiST)
                End If

                'strKoshinbiENのみの場合
                If strKoshinbiST = Nothing And strKoshinbiEN <> Nothing Then
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinbiEN) " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strKoshinbiEN", strKoshinbiEN)
                End If

                '両方の場合
                If strKoshinbiST <> Nothing And strKoshinbiEN <> Nothing Then
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinbiST) " & vbCrLf)
                    .Append("AND " & vbCrLf)
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinbiEN) " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strKoshinbiST", strKoshinbiST)
                    clsParam.AttachParameter(ArySearch, "@strKoshinbiEN", strKoshinbiEN)
                End If
            End If

            If strTorokuUser <> Nothing Then
                .Append(" AND " & vbCrLf)
                .Append("	登録ユーザ like @strTorokuUser  " & vbCrLf)
                ' A contains match on the registering user, built the same way as the name filter.
                clsParam.AttachParameter(ArySearch, "@strTorokuUser", "%" & strTorokuUser & "%")
            End If

            If strKoshinUser <> Nothing Then
                .Append(" AND " & vbCrLf)
                .Append("	更新ユーザ like @strKoshinUser  " & vbCrLf)
                clsParam.AttachParameter(ArySearch, "@strKoshinUser", "%" & strKoshinUser & "%")
            End If


            ' ORDER BY follows all optional conditions, so any new filter must be appended above
            ' this point.
            .Append("   ORDER BY       " & vbCrLf)
            .Append("            位置    " & vbCrLf)
        End With

        Return buf.ToString
    End Function

    ''' <summary>
    ''' 該当データを取得
    ''' </summary>
    ''' <param name="Meisyo">名称</param>
    ''' <returns>取得データを格納したentityMast</returns>
    ''' <remarks>データが取得出来なかった場合referenceはNothing</remarks>
    Public Function SelectUserData(ByVal Meisyo As String) As Entity.entityMast

        Dim params(0) As IDataParameter
        Dim ds As DataSet
        ' An exact match on 名称, unlike the LIKE match used by the list search.
        params(0) = Helper.CreateHasSettedParameter("@Meisyo", Meisyo)
        ds = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer), CommandType.Text, CreateUserDataSQL(), params)
        If Not IsNothing(ds) Then
            If Not IsNothing(ds.Tables(0)) AndAlso ds.Tables(0).Rows.Count <> 0 Then
                ' Only the first row is mapped. If several rows share the name, which one is used
                ' is unspecified, because CreateUserDataSQL has no ORDER BY.
                Return ConvertDataSetToEntity(ds.Tables(0))
            End If
        End If
        Return Nothing
    End Function

    Private Function CreateUserDataSQL() As String
        Dim buf As New StringBuilder
        With buf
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
            .Append("	dbo.表紙登録_特記事項207 " & vbCrLf)
            .Append("Where " & vbCrLf)
            .Append("	名称 = @Meisyo " & vbCrLf)
        End With

        Return buf.ToString
    End Function

    ''' <summary>
    ''' データが取得出来た場合entityMastにセットして返す
    ''' </summary>
    ''' <param name="dt">dataTable</param>
    ''' <returns>取得データを格納したentityMast</returns>
    ''' <remarks>データが取得出来なかった場合referenceはNothing</remarks>
    Private Function ConvertDataSetToEntity(ByVal dt As DataTable) As Entity.entityMast

        Dim Entity As New Entity.entityMast
        Dim r As DataRow

        With Entity
            ' Reads row 0 only, so the caller must supply at least one row, as SelectUserData does
            ' by checking the row count first.
            r = dt.Rows(0)
            ' Missing text values become empty strings, so callers see "" rather than DBNull.
            .No = Converter.ConvNullToString(r("No"), "")
            .Ichi = Converter.ConvNullToString(r("位置"), "")
            .Meisyo = Converter.ConvNullToString(r("名称"), "")
            If Not IsDBNull(r("登録日")) Then
                ' Formatting to yyyy/MM/dd and parsing back with CDate drops the time, so a stored
                ' 登録日 with a clock time becomes midnight of the same day. A NULL leaves TorokuBi
                ' at its default.
                .TorokuBi = CDate(Converter.ConvDateToString(CDate(r("登録日")), "yyyy/MM/dd", CStr(DateTime.MinValue)))
            End If
            If Not IsDBNull(r("更新日")) Then
                .KoshinBi = CDate(Converter.ConvDateToString(CDate(r("更新日")), "yyyy/MM/dd", CStr(DateTime.MinValue)))
            End If
            ' DelFlg becomes 0 only for NULL or a value matching "False"; "True" and any other
            ' value become 1.
            If IsDBNull(r("削除フラグ")) Then
                .DelFlg = 0
            Else
                Select Case r("削除フラグ")
                    Case "False"
                        .DelFlg = 0
                    Case "True"
                        .DelFlg = 1
                    Case Else
                        .DelFlg = 1
                End Select
            End If
            .TorokuUser = Converter.ConvNullToString(r("登録ユーザ"), "")
            .KoshinUser = Converter.ConvNullToString(r("更新ユーザ"), "")
        End With

        Return Entity
    End Function


    ''' <summary>
    ''' Opens a connection, runs the transactional overload in a ReadCommitted transaction and
    ''' commits, so the insert is all-or-nothing for a single caller.
    ''' </summary>
    Public Function Insert(ByVal entity As Entity.entityMast) As Integer
        Dim retVal As Integer = 0
        Dim cn As IDbConnection = Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
        Dim tran As IDbTransaction = Nothing


        Try

            cn.Open()

            tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            retVal = Insert(tran, entity)

            tran.Commit()

        Catch ex As Exception

            ' tran is still Nothing if Open or BeginTransaction failed, so rollback is skipped in
            ' that case. Throw rethrows the original exception with its stack trace.
            If Not IsNothing(tran) Then
                tran.Rollback()
            End If
            Throw

        Finally

            ' Runs on success and failure alike, releasing the transaction before the connection
            ' that owns it.
            If Not IsNothing(tran) Then
                tran.Dispose()
            End If
            If Not IsNothing(cn) Then
                cn.Dispose()
            End If

        End Try

        Return retVal

    End Function

    ''' <summary>
    ''' NO is not in the column list, so entity.No is ignored. The registration date is passed as
    ''' it is; an unset update date becomes NULL, as in Update.
    ''' </summary>
    Public Function Insert(ByVal tran As IDbTransaction, ByVal entity As Entity.entityMast) As Integer

        Dim params(6) As IDataParameter
        params(0) = Helper.CreateHasSettedParameter("Ichi", entity.Ichi)
        params(1) = Helper.CreateHasSettedParameter("Name", entity.Meisyo)
        params(2) = Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg)
        params(3) = Helper.CreateHasSettedParameter("TorokuBi", entity.TorokuBi)
        If entity.KoshinBi = Nothing Then
            params(4) = Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
        Else
            params(4) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
        End If
        params(5) = Helper.CreateHasSettedParameter("TorokuUser", entity.TorokuUser)
        params(6) = Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

        ' Nothing is committed here. The owner of tran decides whether to commit or roll back, so
        ' several inserts, updates or deletes can share one transaction.
        Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateInsertSQL(), params)
    End Function

    Private Function CreateInsertSQL() As String
        Dim buf As New StringBuilder
        With buf
            .Append("INSERT INTO 表紙登録_特記事項207 " & vbCrLf)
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

        Return buf.ToString
    End Function

    ''' <summary>
    ''' Deletes by NO inside the caller's transaction. There is no self-managing overload, so the
    ''' caller must open, commit and dispose.
    ''' </summary>
    Public Function Delete(ByVal tran As IDbTransaction, ByVal entity As Entity.entityMast) As Integer
        Dim params(0) As IDataParameter
        params(0) = Helper.CreateHasSettedParameter("@No", entity.No)
        Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL(), params)
    End Function

    Private Function CreateDeleteSQL() As String
        Dim buf As New StringBuilder
        With buf
            .Append("DELETE FROM 表紙登録_特記事項207 " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	NO = @No " & vbCrLf)
        End With

        Return buf.ToString
    End Function

    ''' <summary>
    ''' Deletes by 位置 rather than NO, so every row sharing that position is removed in one
    ''' statement.
    ''' </summary>
    Public Function Delete2(ByVal tran As IDbTransaction, ByVal entity As Entity.entityMast) As Integer
        Dim params(0) As IDataParameter
        params(0) = Helper.CreateHasSettedParameter("@Ichi", entity.Ichi)
        Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL2(), params)
    End Function

    Private Function CreateDeleteSQL2() As String
        Dim buf As New StringBuilder
        With buf
            .Append("DELETE FROM 表紙登録_特記事項207 " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	位置 = @Ichi " & vbCrLf)
        End With

        Return buf.ToString
    End Function

    ''' <summary>
    ''' Follows the same connection, transaction and rollback pattern as the self-contained Insert,
    ''' delegating to the transactional Update.
    ''' </summary>
    Public Function Update(ByVal entity As Entity.entityMast) As Integer
        Dim retVal As Integer = 0
        Dim cn As IDbConnection = Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
        Dim tran As IDbTransaction = Nothing


        Try

            cn.Open()

            tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            retVal = Update(tran, entity)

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

        Return retVal

    End Function

    ''' <summary>
    ''' 登録日 and 登録ユーザ are not set, so the original registration date and user survive an update. A
    ''' NO that matches no row changes nothing, and no exception is raised here.
    ''' </summary>
    Public Function Update(ByVal tran As IDbTransaction, ByVal entity As Entity.entityMast) As Integer
        Dim params(5) As IDataParameter
        ' No feeds only the WHERE clause; it is the key and is never changed.
        params(0) = Helper.CreateHasSettedParameter("No", entity.No)
        params(1) = Helper.CreateHasSettedParameter("Ichi", entity.Ichi)
        params(2) = Helper.CreateHasSettedParameter("Name", entity.Meisyo)
        params(3) = Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg)
        ' An unset KoshinBi writes NULL, overwriting any update date already stored for that row.
        If entity.KoshinBi = Nothing Then
            params(4) = Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
        Else
            params(4) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
        End If
        params(5) = Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

        Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL(), params)
    End Function

    Private Function CreateUpdateSQL() As String
        Dim buf As New StringBuilder
        With buf
            .Append("UPDATE 表紙登録_特記事項207           " & vbCrLf)
            .Append("SET " & vbCrLf)
            .Append("	位置          = @Ichi,            " & vbCrLf)
            .Append("	名称          = @Name,          " & vbCrLf)
            .Append("	削除フラグ    = @DelFlg,        " & vbCrLf)
            .Append("	更新日        = @KoshinBi,      " & vbCrLf)
            .Append("	更新ユーザ    = @KoshinUser     " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	NO     = @No                   " & vbCrLf)
        End With

        Return buf.ToString
    End Function


    ''' <summary>
    ''' 指定されたNOが存在するかチェックする。
    ''' </summary>
    ''' <param name="No">NO</param>
    ''' <returns>存在する場合、NOを返す。存在しない場合、空白を返す</returns>
    Public Function GetName(ByVal No As String) As String

        Dim params(0) As IDataParameter
        Dim retVal As String

        params(0) = Helper.CreateHasSettedParameter("@No", No)
        ' ExecuteScalar yields the first column of the first row, and a missing row ends up as "",
        ' so a non-empty result means the NO exists.
        retVal = Converter.ConvNullToString(Helper.ExecuteScalar(Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer), CommandType.Text, CreateGetNameSQL(), params), "")

        Return retVal
    End Function

    Private Function CreateGetNameSQL() As String
        Dim buf As New StringBuilder
        With buf

            .Append("SELECT NO FROM 表紙登録_特記事項207 " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	NO = @No " & vbCrLf)

        End With

        Return buf.ToString
    End Function

#End Region

End Class
#End Region
End Namespace
