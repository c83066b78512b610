' Reads and writes rows of the 表紙登録_特記事項210 table through the Helper inherited from
' DataAccessBase, and each call that does not take a transaction opens its own connection with
' GetConnection("1", "外堀"). Each public method is paired with a private Create...SQL builder that
' returns the SQL text, and any values are sent as parameters rather than joined into that text.
' The list queries return the raw DataTable, while SelectUserData maps the first matching row into
' an entityMast through ConvertDataSetToEntity. Insert and Update each have two forms: one opens a
' connection and a ReadCommitted transaction, hands the work to the form taking a transaction,
' then commits or rolls back. The delete methods exist only in the form taking a transaction, so
' the caller owns commit and rollback.
Imports System.Text
Imports MelleRa.DBA
Imports EvmeFen.Converter
Imports SytaVan.Entity
Imports MelleRa

Namespace DBA
''' <summary>
''' The class declares no fields, so instances hold no state between calls and every query is built
''' afresh on each call.
''' </summary>
Public Class dbaHyoshiToroku_TokkiJikou210
    Inherits DataAccessBase

    ''' <summary>
    ''' リスト作成用のデータを取得します。
    ''' </summary>
    ''' <returns>取得したデータ(Datatable)</returns>
    Public Function SelectListData() As DataTable

        '----------------------------------------------
        'SQL文の作成とSQL実行
        '----------------------------------------------
        Dim ds As DataSet = Helper.ExecuteDataset( _
                                Helper.GetConnection("1", "外堀"), _
                                CommandType.Text, _
                                CreateListDataSQL())

        '----------------------------------------------
        '取得データのチェック
        '----------------------------------------------
        If Not IsNothing(ds) Then
            If Not IsNothing(ds.Tables(0)) Then
                ' Rows.Count() is used as a Boolean, so any nonzero count passes and zero falls to
                ' the Else branch; an empty result gives Nothing rather than an empty table, and
                ' callers must test for Nothing.
                If ds.Tables(0).Rows.Count() Then

                Else
                    Return Nothing
                End If
            Else
                Return Nothing
            End If
        Else
            Return Nothing
        End If

        '----------------------------------------------
        '取得データの返却
        '----------------------------------------------
        Return ds.Tables(0)

    End Function

    ''' <summary>
    ''' SelectListData用のSQL文を組み立てます。
    ''' </summary>
    Private Function CreateListDataSQL() As String

        Dim sql As StringBuilder = New StringBuilder()

        With sql
            ' SELECT * means the returned columns follow the table definition, unlike
            ' SelectListData2, which names its eight columns; rows come back sorted by 位置.
            .Append("Select " & vbCrLf)
            .Append("	*    " & vbCrLf)

            .Append("From " & vbCrLf)
            .Append("	表紙登録_特記事項210 " & vbCrLf)

            .Append("Order By " & vbCrLf)
            .Append("	位置 " & vbCrLf)

        End With

        Return sql.ToString()

    End Function

    ''' <summary>
    ''' リスト作成用のデータを取得します。
    ''' </summary>
    ''' <returns>取得したデータ(Datatable)</returns>
    Public Function SelectListData2(strName As String _
                                    , bolDelFlg As Boolean _
                                    , strTorokubiST As String _
                                    , strTorokubiEN As String _
                                    , strKoshinbiST As String _
                                    , strKoshinbiEN As String _
                                    , strTorokuUser As String _
                                    , strKoshinUser As String _
                                    ) As DataTable
        '----------------------------------------------
        'パラメータークラスの取得
        '----------------------------------------------
        Dim prmclass As New MelleRa.ParamController
        ' prmarray collects parameters while CreateListDataSQL2 appends conditions, so the SQL
        ' must be built before ConvArrayToParam reads this list.
        Dim prmarray As New ArrayList

        '----------------------------------------------
        'SQL文の作成とSQL実行
        '----------------------------------------------
        Dim strSQL As String
        Dim ds As DataSet
        Dim param() As IDataParameter
        ' param starts with a single slot and is passed to ConvArrayToParam together with
        ' prmarray; ExecuteDataset receives whatever that call leaves in it.
        ReDim param(0)

        'SQL取得
        strSQL = CreateListDataSQL2(strName _
                                    , bolDelFlg _
                                    , strTorokubiST _
                                    , strTorokubiEN _
                                    , strKoshinbiST _
                                    , strKoshinbiEN _
                                    , strTorokuUser _
                                    , strKoshinUser _
                                    , prmarray _
                                    , prmclass)
        ' The parameter names the builder puts in prmarray must match the placeholders in strSQL;
        ' if a filter adds text without attaching its parameter, or the reverse, the command and
        ' its parameters no longer agree.
        prmclass.ConvArrayToParam(prmarray, param)

        '表紙データ取得
        ds = Helper.ExecuteDataset( _
                                Helper.GetConnection("1", "外堀"), _
                                CommandType.Text, _
                                strSQL, _
                                param)

        '----------------------------------------------
        '取得データのチェック
        '----------------------------------------------
        If Not IsNothing(ds) Then
            If Not IsNothing(ds.Tables(0)) Then
                ' Same empty-result rule as SelectListData: zero rows returns Nothing.
                If ds.Tables(0).Rows.Count() Then

                Else
                    Return Nothing
                End If
            Else
                Return Nothing
            End If
        Else
            Return Nothing
        End If

        '----------------------------------------------
        '取得データの返却
        '----------------------------------------------
        Return ds.Tables(0)

    End Function

    ''' <summary>
    ''' SelectListData用のSQL文を組み立てます。
    ''' </summary>
    Private Function CreateListDataSQL2(strName As String _
                                        , bolDelFlg As Boolean _
                                        , strTorokubiST As String _
                                        , strTorokubiEN As String _
                                        , strKoshinbiST As String _
                                        , strKoshinbiEN As String _
                                        , strTorokuUser As String _
                                        , strKoshinUser As String _
                                        , ByRef ArySearch As System.Collections.ArrayList _
                                        , ByRef clsParam As MelleRa.ParamController) As String

        ' Each optional filter appends its text and attaches its parameter in the same step, which
        ' keeps the SQL and ArySearch in step with each other.
        Dim sql As StringBuilder = New StringBuilder()

        With sql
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
            .Append("	表紙登録_特記事項210 " & vbCrLf)

            .Append("Where " & vbCrLf)
            ' (NO <> '') is always present, so every optional filter below can begin with AND
            ' without checking whether it is the first condition.
            .Append("   (NO <> '')          " & vbCrLf)

            '部位名
            If strName <> Nothing Then
                .Append(" AND " & vbCrLf)
                .Append("	名称 like @strName  " & vbCrLf)
                ' The value is wrapped in % on both sides for a contains match; any % or _ inside
                ' strName keeps its LIKE meaning.
                clsParam.AttachParameter(ArySearch, "@strName", "%" & strName & "%")
            End If

            '削除フラグ
            .Append(" AND " & vbCrLf)
            ' The delete-flag condition has no skip case, so a list holds either flagged rows or
            ' unflagged rows, never both together.
            .Append("  (削除フラグ = @bolDelFlg) " & vbCrLf)
            clsParam.AttachParameter(ArySearch, "@bolDelFlg", bolDelFlg)

            '登録日
            If strTorokubiST <> Nothing = True _
              Or strTorokubiEN <> Nothing = True Then
                ' The outer test guarantees that at least one bound is given, so exactly one of
                ' the three branches below adds a condition after this AND. For example, a start
                ' date with an empty end date passes the outer test, and only the first branch
                ' matches.
                sql.Append(" AND " & vbCrLf)

                If strTorokubiST <> Nothing = True _
                    And strTorokubiEN <> Nothing = False Then
                    ' CONVERT style 111 renders the date as yyyy/mm/dd text and SUBSTRING keeps
                    ' those ten characters, so the comparison is between strings and ignores the
                    ' time of day; bounds must use the same zero-padded slash format to sort
                    ' correctly.
                    sql.Append("   ((SUBSTRING(CONVERT(varchar(10), " & _
                        "登録日, 111), 1, 10)) >= @strTorokubiST) " & vbCrLf)
                    'パラメーター設定
                    clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)
                End If

                'FromなしTo有り
                If strTorokubiST <> Nothing = False And strTorokubiEN <> Nothing = True Then
                    ' Upper-bound-only case; the end date is inclusive because the time part is
                    ' dropped before comparing.
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), " & _
                        "登録日, 111), 1, 10)) <= @strTorokubiEN) " & vbCrLf)
                    'パラメーター設定
                    clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)
                End If

                'FromあるTo有り
                If strTorokubiST <> Nothing _
                  And strTorokubiEN <> Nothing Then

                    ' Both bounds given: an inclusive range, with each bound getting its own
                    ' parameter.
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), " & _
                        "登録日, 111), 1, 10)) >= @strTorokubiST) " & vbCrLf)
                    .Append("AND " & vbCrLf)
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), " & _
                        "登録日, 111), 1, 10)) <= @strTorokubiEN) " & vbCrLf)
                    'パラメーター設定
                    clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)
                    clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)

                End If

            End If

            '更新日
            If strKoshinbiST <> Nothing = True _
               Or strKoshinbiEN <> Nothing = True Then
                ' Same three-way scheme as the registration date, applied to 更新日.
                sql.Append(" AND " & vbCrLf)

                If strKoshinbiST <> Nothing = True _
                    And strKoshinbiEN <> Nothing = False Then
                    sql.Append("   ((SUBSTRING(CONVERT(varchar(10), " & _
                        "更新日, 111), 1, 10)) >= @strKoshinbiST) " & vbCrLf)
                    'パラメーター設定
                    clsParam.AttachParameter(ArySearch, "@strKoshinbiST", strKoshinbiST)
                End If

                'FromなしTo有り
                If strKoshinbiST <> Nothing = False _
                  And strKoshinbiEN <> Nothing = True Then
                    sql.Append("   ((SUBSTRING(CONVERT(varchar(10), " & _
                        "更新日, 111), 1, 10)) <= @strKoshinbiEN) " & vbCrLf)
                    'パラメーター設定
                    clsParam.AttachParameter(ArySearch, "@strKoshinbiEN", strKoshinbiEN)
                End If

                'FromあるTo有り
                If strKoshinbiST <> Nothing _
                  And strKoshinbiEN <> Nothing Then

                    sql.Append("   ((SUBSTRING(CONVERT(varchar(10), " & _
                        "更新日, 111), 1, 10)) >= @strKoshinbiST) " & vbCrLf)
                    ' This AND joins the two bounds inside one filter; without it the two
                    ' comparisons would run together into invalid SQL.
                    .Append("AND " & vbCrLf)
                    sql.Append("   ((SUBSTRING(CONVERT(varchar(10), " & _
                        "更新日, 111), 1, 10)) <= @strKoshinbiEN) " & vbCrLf)
                    'パラメーター設定
                    clsParam.AttachParameter(ArySearch, "@strKoshinbiST", strKoshinbiST)
                    clsParam.AttachParameter(ArySearch, "@strKoshinbiEN", strKoshinbiEN)

                End If

            End If

            '登録者
            If strTorokuUser <> Nothing Then
                .Append(" AND " & vbCrLf)
                .Append("	登録ユーザ like @strTorokuUser  " & vbCrLf)
                ' User filters use the same contains matching as the name filter, and null or
                ' empty values skip them.
                clsParam.AttachParameter(ArySearch, "@strTorokuUser", "%" & strTorokuUser & "%")
            End If

            '更新者 
            If strKoshinUser <> Nothing Then
                .Append(" AND " & vbCrLf)
                .Append("	更新ユーザ like @strKoshinUser  " & vbCrLf)
                clsParam.AttachParameter(ArySearch, "@strKoshinUser", "%" & strKoshinUser & "%")
            End If

            ' ORDER BY is appended after all optional conditions, so results are sorted by 位置
            ' whichever filters were applied.
            .Append("   ORDER BY       " & vbCrLf)
            .Append("            位置    " & vbCrLf)

        End With

        Return sql.ToString()

    End Function


    ''' <summary>
    ''' 指定された№のデータを取得します。
    ''' </summary>
    ''' <returns>取得したデータ</returns>
    Public Function SelectUserData(Meisyo As String) As SytaVan.Entity.entityMast

        'パラメータの設定
        Dim param As IDataParameter
        ' 名称 is the lookup key here and is matched exactly, not with LIKE.
        param = Helper.CreateHasSettedParameter("@Meisyo", Meisyo)

        'SQL文の実行
        Dim ds As DataSet = Helper.ExecuteDataset( _
                                Helper.GetConnection("1", "外堀"), _
                                CommandType.Text, _
                                CreateUserDataSQL(), _
                                param)

        '取得データのチェック
        If Not IsNothing(ds) Then
            If Not IsNothing(ds.Tables(0)) Then
                ' Zero rows gives Nothing; otherwise only the first row is mapped, and with no
                ' ORDER BY the row chosen among several sharing a 名称 depends on the order the
                ' database returns.
                If ds.Tables(0).Rows.Count() Then

                Else
                    Return Nothing
                End If
            Else
                Return Nothing
            End If
        Else
            Return Nothing
        End If

        '取得データの返却
        Return ConvertDataSetToEntity(ds.Tables(0))

    End Function


    ''' <summary>
    ''' SelectUserData用のSQL文を組み立てます。
    ''' </summary>
    Private Function CreateUserDataSQL() As String

        Dim sql As StringBuilder = New StringBuilder()

        With sql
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
            .Append("	dbo.表紙登録_特記事項210 " & vbCrLf)

            .Append("Where " & vbCrLf)
            .Append("	名称 = @Meisyo " & vbCrLf)

        End With

        Return sql.ToString()

    End Function

    ''' <summary>
    ''' データセットからEntityに値を取り出します。
    ''' </summary>
    ''' <param name="dt">データセット</param>
    Private Function ConvertDataSetToEntity(dt As DataTable) As SytaVan.Entity.entityMast
        Dim result As New SytaVan.Entity.entityMast
        Dim row As DataRow

        With result
            ' Only the first row is read, so callers must pass a table with at least one row or
            ' the Rows indexer throws.
            row = dt.Rows(0)

            .No = ConvNullToString(row("No"))
            .Ichi = ConvNullToString(row("位置"))
            .Meisyo = ConvNullToString(row("名称"))

            ' Dates are formatted as yyyy/MM/dd only when present; a DBNull leaves TorokuBi or
            ' KoshinBi at the entity's own default.
            If Not IsDBNull(row("登録日")) Then
                .TorokuBi = ConvDateToString(CDate(row("登録日")), "yyyy/MM/dd", CDate(Nothing))
            End If
            If Not IsDBNull(row("更新日")) Then
                .KoshinBi = ConvDateToString(CDate(row("更新日")), "yyyy/MM/dd", CDate(Nothing))
            End If

            ' 削除フラグ maps to 0 or 1: DBNull and a value matching "False" give 0, while "True" and
            ' any other value give 1.
            If IsDBNull(row("削除フラグ")) Then
                .DelFlg = 0
            Else
                Select Case row("削除フラグ")
                    Case "False"
                        .DelFlg = 0
                    Case "True"
                        .DelFlg = 1
                    Case Else
                        .DelFlg = 1
                End Select
            End If

            .TorokuUser = ConvNullToString(row("登録ユーザ"))
            .KoshinUser = ConvNullToString(row("更新ユーザ"))

        End With

        Return result

    End Function

    ''' <summary>
    ''' 指定されたデータを登録します。
    ''' </summary>
    ''' <param name="entity">登録データ</param>
    ''' <returns>登録件数</returns>
    Public Function Insert(entity As entityMast) As Integer
        Dim result As Integer = 0
        Dim cn As IDbConnection = Helper.GetConnection("1", "外堀")
        Dim trn As IDbTransaction = Nothing

        Try
            ' If Open fails, trn is still Nothing, so the Catch skips Rollback and only rethrows.
            cn.Open()
            trn = cn.BeginTransaction(IsolationLevel.ReadCommitted)
            ' The work is done by the overload taking a transaction, so a caller already inside a
            ' transaction can call that overload directly and batch several writes.
            result = Insert(trn, entity)
            trn.Commit()
        Catch ex As Exception
            If Not IsNothing(trn) Then trn.Rollback()
            ' Throw without an argument rethrows the original exception with its stack trace after
            ' the rollback.
            Throw
        Finally
            ' Finally disposes the transaction and then the connection on both success and
            ' failure.
            If Not IsNothing(trn) Then trn.Dispose()
            If Not IsNothing(cn) Then cn.Dispose()
        End Try

        ' The result is the count returned by ExecuteNonQuery in the inner overload.
        Return result

    End Function

    ''' <summary>
    ''' 指定されたデータを登録します。
    ''' </summary>
    ''' <param name="tran">使用するトランザクション</param>
    ''' <param name="entity">登録データ</param>
    ''' <returns>登録件数</returns>
    Public Function Insert(tran As IDbTransaction, entity As entityMast) As Integer

        ' Seven parameters, indices 0 to 6, one for each placeholder in CreateInsertSQL; NO is not
        ' among them, so the INSERT supplies no value for NO.
        Dim param(6) As IDataParameter
        param(0) = Helper.CreateHasSettedParameter("Ichi", entity.Ichi)
        param(1) = Helper.CreateHasSettedParameter("Name", entity.Meisyo)
        param(2) = Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg)
        ' The registration date is sent as given. As in Update, an unset update date is turned
        ' into DBNull.
        param(3) = Helper.CreateHasSettedParameter("TorokuBi", entity.TorokuBi)
        If entity.KoshinBi = Nothing Then
            param(4) = Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
        Else
            param(4) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
        End If
        param(5) = Helper.CreateHasSettedParameter("TorokuUser", entity.TorokuUser)
        param(6) = Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)
        ' Runs inside the caller's transaction; nothing is committed here.
        Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateInsertSQL(), param)

    End Function

    ''' <summary>
    ''' Insert用のSQL文を組み立てます。
    ''' </summary>
    Private Function CreateInsertSQL() As String
        Dim sql As StringBuilder = New StringBuilder()
        With sql
            ' The column list and the VALUES list correspond by position, so the i-th column
            ' receives the i-th placeholder; reordering one without the other stores values in the
            ' wrong columns.
            .Append("INSERT INTO 表紙登録_特記事項210 " & vbCrLf)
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
        Return sql.ToString()
    End Function

    ''' <summary>
    ''' 指定されたデータを削除します。
    ''' </summary>
    ''' <param name="tran">使用するトランザクション</param>
    ''' <param name="entity">登録データ</param>
    ''' <returns>更新件数</returns>
    Public Function Delete(tran As IDbTransaction, entity As entityMast) As Integer
        Dim param(0) As IDataParameter
        ' Only entity.No is read; rows whose NO equals it are removed, and the count from
        ' ExecuteNonQuery is 0 when none matched.
        param(0) = Helper.CreateHasSettedParameter("@No", entity.No)
        Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL(), param)
    End Function

    ''' <summary>
    ''' Delete用のSQL文を組み立てます。
    ''' </summary>
    Private Function CreateDeleteSQL() As String
        Dim sql As StringBuilder = New StringBuilder()
        With sql
            .Append("DELETE FROM 表紙登録_特記事項210 " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	NO = @No " & vbCrLf)
        End With
        Return sql.ToString()
    End Function

    ''' <summary>
    ''' 指定されたデータを削除します。
    ''' </summary>
    ''' <param name="tran">使用するトランザクション</param>
    ''' <param name="entity">登録データ</param>
    ''' <returns>更新件数</returns>
    Public Function Delete2(tran As IDbTransaction, entity As entityMast) As Integer
        Dim param(0) As IDataParameter
        ' Deletes by 位置 instead of NO, so every row sharing entity.Ichi is removed in one
        ' statement.
        param(0) = Helper.CreateHasSettedParameter("@Ichi", entity.Ichi)
        Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL2(), param)
    End Function

    ''' <summary>
    ''' Delete用のSQL文を組み立てます。
    ''' </summary>
    Private Function CreateDeleteSQL2() As String
        Dim sql As StringBuilder = New StringBuilder()
        With sql
            .Append("DELETE FROM 表紙登録_特記事項210 " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	位置 = @Ichi " & vbCrLf)
        End With
        Return sql.ToString()
    End Function

    ''' <summary>
    ''' 指定されたデータを更新します。
    ''' </summary>
    ''' <param name="entity">登録データ</param>
    ''' <returns>更新件数</returns>
    Public Function Update(entity As entityMast) As Integer

        Dim result As Integer = 0
        Dim cn As IDbConnection = Helper.GetConnection("1", "外堀")
        Dim trn As IDbTransaction = Nothing

        Try
            cn.Open()
            trn = cn.BeginTransaction(IsolationLevel.ReadCommitted)
            ' Same open, transaction, commit or rollback, and dispose pattern as the Insert
            ' wrapper.
            result = Update(trn, entity)
            trn.Commit()
        Catch ex As Exception
            If Not IsNothing(trn) Then trn.Rollback()
            Throw
        Finally
            If Not IsNothing(trn) Then trn.Dispose()
            If Not IsNothing(cn) Then cn.Dispose()
        End Try

        Return result

    End Function

    ''' <summary>
    ''' 指定されたデータを更新します。
    ''' </summary>
    ''' <param name="tran">使用するトランザクション</param>
    ''' <param name="entity">登録データ</param>
    ''' <returns>更新件数</returns>
    Public Function Update(tran As IDbTransaction, entity As entityMast) As Integer

        ' Six parameters; 登録日 and 登録ユーザ are neither sent nor named in the SET list, so an update
        ' keeps the original registration values.
        Dim param(5) As IDataParameter
        param(0) = Helper.CreateHasSettedParameter("No", entity.No)
        param(1) = Helper.CreateHasSettedParameter("Ichi", entity.Ichi)
        param(2) = Helper.CreateHasSettedParameter("Name", entity.Meisyo)
        param(3) = Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg)
        ' Because 更新日 is always in the SET list, an unset KoshinBi overwrites any stored update
        ' date with NULL.
        If entity.KoshinBi = Nothing Then
            param(4) = Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
        Else
            param(4) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
        End If
        param(5) = Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)
        Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL(), param)

    End Function

    ''' <summary>
    ''' Update用のSQL文を組み立てます。
    ''' </summary>
    Private Function CreateUpdateSQL() As String
        Dim sql As StringBuilder = New StringBuilder()
        With sql
            .Append("UPDATE 表紙登録_特記事項210           " & vbCrLf)
            .Append("SET " & vbCrLf)
            .Append("	位置          = @Ichi,            " & vbCrLf)
            .Append("	名称          = @Name,          " & vbCrLf)
            .Append("	削除フラグ    = @DelFlg,        " & vbCrLf)
            .Append("	更新日        = @KoshinBi,      " & vbCrLf)
            .Append("	更新ユーザ    = @KoshinUser     " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            ' NO selects the row and is never changed itself, while 位置 and the other listed
            ' columns are overwritten.
            .Append("	NO     = @No                   " & vbCrLf)
        End With
        Return sql.ToString()
    End Function

    ''' <summary>
    ''' 指定された名称を返します。
    ''' </summary>
    Public Function GetName(No As String) As String

        'パラメーターの設定
        Dim param(0) As IDataParameter
        param(0) = Helper.CreateHasSettedParameter("@No", No)

        '名称を取得
        Dim result As String = ConvNullToString(Helper.ExecuteScalar( _
                                                    Helper.GetConnection("1", "外堀"), _
                                                    CommandType.Text, _
                                                    CreateGetNameSQL(), _
                                                    param))

        Return result

    End Function

    ''' <summary>
    ''' 名称取得用のSQL文を組み立てます。
    ''' </summary>
    Private Function CreateGetNameSQL() As String

        Dim sql As StringBuilder = New StringBuilder

        With sql
            ' The lookup and the returned column are both NO.
            .Append("SELECT NO FROM 表紙登録_特記事項210 " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	NO = @No " & vbCrLf)
        End With

        Return sql.ToString()

    End Function

End Class
End Namespace
