' Reads and writes rows of the 表紙登録_特記事項02 table through MelleRa.DBA.Helper, as a subclass of
' MelleRa.DBA.DataAccessBase. Each public method has a private Create...SQL partner that only
' builds the statement text. The public method builds the parameters, runs the text through the
' helper and shapes the result. Reads return Nothing when the query yields no rows, so callers
' must test for Nothing before using a table or entity. Insert and Update each have two forms: one
' opens its own connection and ReadCommitted transaction, and the other runs inside a transaction
' owned by the caller, which is the only form Delete and Delete2 offer.
Namespace DBA
Public Class dbaHyoshiToroku_TokkiJikou02
    Inherits MelleRa.DBA.DataAccessBase

#Region "Select"

    ''' <summary>
    ''' Returns every column of every row, ordered by 位置, with no filter. An empty result is turned
    ''' into Nothing rather than an empty table.
    ''' </summary>
    Public Function SelectListData() As System.Data.DataTable

        Dim ds As DataSet = MelleRa.DBA.Helper.ExecuteDataset(MelleRa.DBA.Helper.GetConnection(), CommandType.Text, CreateListDataSQL())

        ' OrElse short-circuits, so Tables(0) is only read once ds is known not to be Nothing.
        If IsNothing(ds) = True OrElse _
          IsNothing(ds.Tables(0)) = True OrElse _
          ds.Tables(0).Rows.Count = 0 _
        Then
            Return Nothing       'クエリ結果がない時は処理を終了する
        End If

        '戻り値のデータテーブルの設定
        Return ds.Tables(0)
    End Function

        ''' <summary>
        ''' Fixed text with no parameters; unlike CreateListDataSQL2 it selects every column and has
        ''' no Where clause.
        ''' </summary>
        Private Function CreateListDataSQL() As String
            Dim sbSQL As New Text.StringBuilder

            With sbSQL
                .Append("Select " & vbCrLf)
                .Append("	*    " & vbCrLf)
                .Append("From " & vbCrLf)
                .Append("	表紙登録_特記事項02 " & vbCrLf)
                .Append("Order By " & vbCrLf)
                .Append("	位置 " & vbCrLf)
            End With

            Return sbSQL.ToString

        End Function

    ''' <summary>
    ''' Filtered search over the same table. Empty or Nothing string arguments drop their condition,
    ''' while bolDelFlg is always applied.
    ''' </summary>
    Public Function SelectListData2(ByVal strName As String, _
                                ByVal bolDelFlg As Boolean, _
                                ByVal strTorokubiST As String, _
                                ByVal strTorokubiEN As String, _
                                ByVal strKoshinbiST As String, _
                                ByVal strKoshinbiEN As String, _
                                ByVal strTorokuUser As String, _
                                ByVal strKoshinUser As String) As System.Data.DataTable

        Dim aryClmList As New ArrayList            'クエリーパラメータ用配列
        Dim clsParam As New MelleRa.ParamController
        Dim ds As DataSet
        Dim iParam(0) As System.Data.IDataParameter

        ' CreateListDataSQL2 fills aryClmList and clsParam through its ByRef arguments while it
        ' writes the placeholders. It must therefore run before ConvArrayToParam, or the parameter
        ' array would not match the SQL text.
        Dim strSQL As String = CreateListDataSQL2(strName, bolDelFlg, strTorokubiST, strTorokubiEN, strKoshinbiST, strKoshinbiEN, strTorokuUser, strKoshinUser, aryClmList, clsParam)
        ' Converts the collected name/value pairs into iParam, which is then handed to
        ' ExecuteDataset along with the SQL.
        clsParam.ConvArrayToParam(aryClmList, iParam)

        ds = MelleRa.DBA.Helper.ExecuteDataset(MelleRa.DBA.Helper.GetConnection(), CommandType.Text, strSQL, iParam)

        If IsNothing(ds) = True OrElse _
          IsNothing(ds.Tables(0)) = True OrElse _
          ds.Tables(0).Rows.Count = 0 _
        Then
            Return Nothing       'クエリ結果がない時は処理を終了する
        End If

        '戻り値のデータテーブルの設定
        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' Builds the Select text and, in the same pass, attaches a parameter for each placeholder it
    ''' writes. Placeholders and ArySearch entries therefore always stay in step.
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
                                    ByRef clsParam As MelleRa.ParamController _
                                    ) As String

        Dim sbSQL As New Text.StringBuilder

        With sbSQL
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
            .Append("	表紙登録_特記事項02 " & vbCrLf)
            .Append("Where " & vbCrLf)
            ' This always-true first condition lets every optional filter below begin with AND,
            ' without tracking which one comes first.
            .Append("   (NO <> '')          " & vbCrLf)
            ' In VB a string compared with Nothing treats Nothing as empty, so both Nothing and an
            ' empty string skip the 名称 filter.
            If strName <> Nothing Then                '名称
                .Append(" AND " & vbCrLf)
                .Append("	名称 like @strName  " & vbCrLf)
                ' The value is wrapped for a contains match: strName "abc" is sent as "%abc%" and
                ' matches any 名称 holding abc anywhere.
                clsParam.AttachParameter(ArySearch, "@strName", "%" & strName & "%")
            End If
            ' The deletion flag is always filtered, so one call returns only flagged rows or only
            ' unflagged rows, never both together.
            .Append(" AND " & vbCrLf)
            .Append("  (削除フラグ = @bolDelFlg) " & vbCrLf)
            clsParam.AttachParameter(ArySearch, "@bolDelFlg", bolDelFlg)
            ' The outer test appends the leading AND only when one of the three inner branches
            ' will add a condition. Those three tests are mutually exclusive, so exactly one of
            ' them runs.
            If strTorokubiST <> Nothing Or strTorokubiEN <> Nothing Then
                .Append(" AND " & vbCrLf)          '登録日期間(開始/終了)
                If strTorokubiST <> Nothing And strTorokubiEN = Nothing Then
                    ' CONVERT style 111 renders 登録日 as yyyy/mm/dd text, and the comparison is
                    ' between strings. The caller's value must use the same zero-padded yyyy/MM/dd
                    ' form for text order to match date order. Because the time of day is dropped,
                    ' each bound covers its whole day.
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)
                End If
                If strTorokubiST = Nothing And strTorokubiEN <> Nothing Then
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)
                End If
                ' With both bounds the condition becomes a closed range, and each of the two
                ' placeholders is attached once.
                If strTorokubiST <> Nothing And strTorokubiEN <> Nothing Then
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) " & vbCrLf)
                    .Append("AND " & vbCrLf)
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)
                    clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)
                End If
            End If
            ' Same three-way pattern as the 登録日 block, applied to 更新日 with its own parameter
            ' names.
            If strKoshinbiST <> Nothing Or strKoshinbiEN <> Nothing Then
                .Append(" AND " & vbCrLf)          '更新日期間(開始/終了)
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
            ' The user filters use the same contains match as 名称: strTorokuUser "ab" is sent as
            ' "%ab%".
            If strTorokuUser <> Nothing Then                '登録ユーザー
                .Append(" AND " & vbCrLf)
                .Append("	登録ユーザ like @strTorokuUser  " & vbCrLf)
                clsParam.AttachParameter(ArySearch, "@strTorokuUser", "%" & strTorokuUser & "%")
            End If
            If strKoshinUser <> Nothing Then                '更新ユーザー
                .Append(" AND " & vbCrLf)
                .Append("	更新ユーザ like @strKoshinUser  " & vbCrLf)
                clsParam.AttachParameter(ArySearch, "@strKoshinUser", "%" & strKoshinUser & "%")
            End If
            ' Ordering by 位置 matches SelectListData, so both lists come back in the same sequence.
            .Append("   ORDER BY       " & vbCrLf)
            .Append("            位置    " & vbCrLf)
        End With

        Return sbSQL.ToString

    End Function

    ''' <summary>
    ''' Looks up rows whose 名称 equals Meisyo exactly and maps the first one to an entityMast. It
    ''' returns Nothing when no row matches.
    ''' </summary>
    Public Function SelectUserData(ByVal Meisyo As String) As Entity.entityMast

        Dim prmName As System.Data.IDataParameter = MelleRa.DBA.Helper.CreateHasSettedParameter("@Meisyo", Meisyo)

        Dim ds As DataSet = MelleRa.DBA.Helper.ExecuteDataset(MelleRa.DBA.Helper.GetConnection(), _
                                                                        CommandType.Text, _
                                                                        CreateUserDataSQL(), _
                                                                        prmName)

        If IsNothing(ds) = True OrElse _
          IsNothing(ds.Tables(0)) = True OrElse _
          ds.Tables(0).Rows.Count = 0 _
        Then
            Return Nothing       'クエリ結果がない時は処理を終了する
        End If

        ' Only the first row is converted, so if several rows share the name, the others are
        ' ignored.
        Return ConvertDataSetToEntity(ds.Tables(0))

    End Function

    ''' <summary>
    ''' This query has no Order By, so among rows sharing a 名称 the statement does not fix which one
    ''' comes first.
    ''' </summary>
    Private Function CreateUserDataSQL() As String

        Dim sbSQL As New Text.StringBuilder

        With sbSQL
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
            .Append("	dbo.表紙登録_特記事項02 " & vbCrLf)
            .Append("Where " & vbCrLf)
            .Append("	名称 = @Meisyo " & vbCrLf)
        End With

        Return sbSQL.ToString

    End Function

    ''' <summary>
    ''' Expects at least one row, which the caller has already checked. Text columns pass through
    ''' ConvNullToString with "" as the default.
    ''' </summary>
    Private Function ConvertDataSetToEntity(ByVal dt As DataTable) As Entity.entityMast
        Dim et As New Entity.entityMast
        Dim dr As DataRow

        With et
            dr = dt.Rows(0)
            .No = EvmeFen.Converter.ConvNullToString(dr.Item("No"), "")
            .Ichi = EvmeFen.Converter.ConvNullToString(dr.Item("位置"), "")
            .Meisyo = EvmeFen.Converter.ConvNullToString(dr.Item("名称"), "")
            ' Dates are formatted as yyyy/MM/dd only when present; a null 登録日 or 更新日 leaves that
            ' entity property as it was initialised.
            If IsDBNull(dr.Item("登録日")) = False Then
                .TorokuBi = EvmeFen.Converter.ConvDateToString(dr.Item("登録日"), "yyyy/MM/dd", Date.MinValue)
            End If
            If IsDBNull(dr.Item("更新日")) = False Then
                .KoshinBi = EvmeFen.Converter.ConvDateToString(dr.Item("更新日"), "yyyy/MM/dd", Date.MinValue)
            End If
            ' 削除フラグ becomes an integer: null, or a value equal to "False", gives 0, while "True"
            ' and every other value give 1.
            If IsDBNull(dr.Item("削除フラグ")) = True Then
                .DelFlg = CInt(0)
            Else
                Select Case dr.Item("削除フラグ")
                    Case "False"
                        .DelFlg = CInt(0)
                    Case "True"
                        .DelFlg = CInt(1)
                    Case Else
                        .DelFlg = CInt(1)
                End Select
            End If
            .TorokuUser = EvmeFen.Converter.ConvNullToString(dr.Item("登録ユーザ"), "")
            .KoshinUser = EvmeFen.Converter.ConvNullToString(dr.Item("更新ユーザ"), "")
        End With

        Return et
    End Function

#End Region

#Region "Insert"

    ''' <summary>
    ''' Self-contained insert: it opens a connection, begins a ReadCommitted transaction, delegates
    ''' to the transaction overload and commits. The overload's result is returned.
    ''' </summary>
    Public Function Insert(ByVal entity As Entity.entityMast) As Integer
        Dim intRet As Integer = 0


        Dim conn As System.Data.IDbConnection = MelleRa.DBA.Helper.GetConnection()
        Dim tran As System.Data.IDbTransaction = Nothing
        Try
            conn.Open()
            tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)

            intRet = Insert(tran, entity)

            tran.Commit()
        Catch ex As Exception
            ' tran is still Nothing if Open or BeginTransaction failed, so rollback is only tried
            ' once a transaction exists.
            If IsNothing(tran) = False Then
                tran.Rollback()
            End If

            ' Throw with no argument rethrows the same exception with its stack trace, so the
            ' caller still sees the original error after the rollback.
            Throw
        Finally
            ' Runs on success and failure alike, releasing the transaction before its connection.
            If IsNothing(tran) = False Then
                tran.Dispose()
            End If
            If IsNothing(conn) = False Then
                conn.Dispose()
            End If
        End Try

        Return intRet
    End Function

    ''' <summary>
    ''' Runs inside the caller's transaction, which the caller must commit or roll back. NO is not
    ''' supplied, so its value comes from the table's own definition.
    ''' </summary>
    Public Function Insert(ByVal tran As System.Data.IDbTransaction, ByVal entity As Entity.entityMast) As Integer
        Dim prmIchi As System.Data.IDataParameter = MelleRa.DBA.Helper.CreateHasSettedParameter("Ichi", entity.Ichi)
        Dim prmName As System.Data.IDataParameter = MelleRa.DBA.Helper.CreateHasSettedParameter("Name", entity.Meisyo)
        Dim prmFlg As System.Data.IDataParameter = MelleRa.DBA.Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg)
        Dim prmTorBi As System.Data.IDataParameter = MelleRa.DBA.Helper.CreateHasSettedParameter("TorokuBi", entity.TorokuBi)
        ' Date.MinValue marks an unset 更新日, which is stored as database NULL instead of the
        ' minimum date.
        Dim prmKosBi As System.Data.IDataParameter = If(entity.KoshinBi = Date.MinValue, MelleRa.DBA.Helper.CreateHasSettedParameter("KoshinBi", System.DBNull.Value), MelleRa.DBA.Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi))
        Dim prmTorUser As System.Data.IDataParameter = MelleRa.DBA.Helper.CreateHasSettedParameter("TorokuUser", entity.TorokuUser)
        Dim prmKosUser As System.Data.IDataParameter = MelleRa.DBA.Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

        Return MelleRa.DBA.Helper.ExecuteNonQuery(tran, CommandType.Text, CreateInsertSQL(), _
                                                            prmIchi, _
                                                            prmName, _
                                                            prmFlg, _
                                                            prmTorBi, _
                                                            prmKosBi, _
                                                            prmTorUser, _
                                                            prmKosUser)
    End Function


    ''' <summary>
    ''' The column list and the VALUES list must keep the same order, because SQL pairs them by
    ''' position.
    ''' </summary>
    Private Function CreateInsertSQL() As String


        Dim sbSQL As New Text.StringBuilder

        With sbSQL
            .Append("INSERT INTO 表紙登録_特記事項02 " & vbCrLf)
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

        Return sbSQL.ToString

    End Function

#End Region

#Region "Delete"

    ''' <summary>
    ''' Removes the row whose NO equals entity.No. Only a transaction form exists, so the caller
    ''' supplies an open transaction and commits it.
    ''' </summary>
    Public Function Delete(ByVal tran As System.Data.IDbTransaction, ByVal entity As Entity.entityMast) As Integer
        Dim prmNo As System.Data.IDataParameter = MelleRa.DBA.Helper.CreateHasSettedParameter("@No", entity.No)

        Return MelleRa.DBA.Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL(), prmNo)
    End Function

    Private Function CreateDeleteSQL() As String

        Dim sbSQL As New Text.StringBuilder

        With sbSQL
            .Append("DELETE FROM 表紙登録_特記事項02 " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	NO = @No " & vbCrLf)
        End With

        Return sbSQL.ToString

    End Function

    ''' <summary>
    ''' Deletes by 位置 instead of NO, so every row sharing that 位置 is removed by the one statement.
    ''' </summary>
    Public Function Delete2(ByVal tran As System.Data.IDbTransaction, ByVal entity As Entity.entityMast) As Integer
        Dim prmIchi As System.Data.IDataParameter = MelleRa.DBA.Helper.CreateHasSettedParameter("@Ichi", entity.Ichi)

        Return MelleRa.DBA.Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL2(), prmIchi)
    End Function

    Private Function CreateDeleteSQL2() As String

        Dim sbSQL As New Text.StringBuilder

        With sbSQL
            .Append("DELETE FROM 表紙登録_特記事項02 " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	位置 = @Ichi " & vbCrLf)
        End With

        Return sbSQL.ToString

    End Function

#End Region

#Region "Update"

    ''' <summary>
    ''' Same open, transaction, commit, rollback-and-rethrow and disposal sequence as the
    ''' self-contained Insert, delegating to the transaction overload of Update.
    ''' </summary>
    Public Function Update(ByVal entity As Entity.entityMast) As Integer
        Dim intRet As Integer = 0

        Dim conn As System.Data.IDbConnection = MelleRa.DBA.Helper.GetConnection()
        Dim tran As System.Data.IDbTransaction = Nothing
        Try
            conn.Open()
            tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)

            intRet = Update(tran, entity)

            tran.Commit()
        Catch ex As Exception
            If IsNothing(tran) = False Then
                tran.Rollback()
            End If

            Throw
        Finally
            If IsNothing(tran) = False Then
                tran.Dispose()
            End If
            If IsNothing(conn) = False Then
                conn.Dispose()
            End If
        End Try

        Return intRet
    End Function

    ''' <summary>
    ''' Writes only 位置, 名称, 削除フラグ, 更新日 and 更新ユーザ, so 登録日 and 登録ユーザ keep their inserted values. The
    ''' row is chosen by NO, so an entity whose NO matches no row changes nothing.
    ''' </summary>
    Public Function Update(ByVal tran As System.Data.IDbTransaction, ByVal entity As Entity.entityMast) As Integer

        Dim prmNo As System.Data.IDataParameter = MelleRa.DBA.Helper.CreateHasSettedParameter("No", entity.No)
        Dim prmIchi As System.Data.IDataParameter = MelleRa.DBA.Helper.CreateHasSettedParameter("Ichi", entity.Ichi)
        Dim prmName As System.Data.IDataParameter = MelleRa.DBA.Helper.CreateHasSettedParameter("Name", entity.Meisyo)
        Dim prmFlg As System.Data.IDataParameter = MelleRa.DBA.Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg)
        Dim prmKoBi As System.Data.IDataParameter

            ' As in Insert, Date.MinValue in KoshinBi stores NULL in 更新日.
            If entity.KoshinBi = Date.MinValue Then
                prmKoBi = MelleRa.DBA.Helper.CreateHasSettedParameter("KoshinBi", System.DBNull.Value)
            Else
                prmKoBi = MelleRa.DBA.Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
            End If

        Dim prmKosUser As System.Data.IDataParameter = MelleRa.DBA.Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)


        Return MelleRa.DBA.Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL(), _
                                                                prmNo, _
                                                                prmIchi, _
                                                                prmName, _
                                                                prmFlg, _
                                                                prmKoBi, _
                                                                prmKosUser)
    End Function

    ''' <summary>
    ''' Values are matched to placeholders by name. NO appears only in the Where clause, so the key
    ''' itself is never rewritten.
    ''' </summary>
    Private Function CreateUpdateSQL() As String

        Dim sbSQL As New Text.StringBuilder
        With sbSQL
            .Append("UPDATE 表紙登録_特記事項02           " & vbCrLf)
            .Append("SET " & vbCrLf)
            .Append("	位置          = @Ichi,            " & vbCrLf)
            .Append("	名称          = @Name,          " & vbCrLf)
            .Append("	削除フラグ    = @DelFlg,        " & vbCrLf)
            .Append("	更新日        = @KoshinBi,      " & vbCrLf)
            .Append("	更新ユーザ    = @KoshinUser     " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	NO     = @No                   " & vbCrLf)

        End With

        Return sbSQL.ToString

    End Function

#End Region

    ''' <summary>
    ''' Selects the NO column back for the given NO, so the result is the key itself when such a row
    ''' exists. It uses a fresh connection outside any transaction.
    ''' </summary>
    Public Function GetName(ByVal No As String) As String

        Dim prmNo As System.Data.IDataParameter = MelleRa.DBA.Helper.CreateHasSettedParameter("@No", No)


        ' ExecuteScalar yields the first column of the first row. A missing row is passed through
        ' ConvNullToString with "" as the default.
        Dim strKoKCD As String = EvmeFen.Converter.ConvNullToString(MelleRa.DBA.Helper.ExecuteScalar(MelleRa.DBA.Helper.GetConnection, CommandType.Text, CreateGetNameSQL(), prmNo), "")

        Return strKoKCD

    End Function

    Private Function CreateGetNameSQL() As String

        Dim sbSQL As New Text.StringBuilder

        With sbSQL
            .Append("SELECT NO FROM 表紙登録_特記事項02 " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	NO = @No " & vbCrLf)
        End With

        Return sbSQL.ToString
    End Function

End Class
End Namespace
