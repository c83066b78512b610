' Reads and writes rows of the 商談区分マスタ table over a SQL Server connection from
' Helper.GetConnection. Each public method pairs with a private builder that returns its SQL text.
' Query methods run through Helper.ExecuteDataset and return either a DataTable or an entityMast
' built from the first row, and return Nothing when no row comes back. Insert and Update each have
' two forms: one opens its own connection and ReadCommitted transaction and delegates to the form
' that takes a caller's transaction, so several writes can share one transaction. Delete and
' Delete2 only take a transaction, so the caller must open, commit and dispose it.
Imports System.Text
Imports SytaVan.Entity
Imports MelleRa
Imports MelleRa.DBA
Imports EvmeFen

Namespace DBA
    Public Class dbaSyodanKbnMaster
        Inherits DataAccessBase

        ''' <summary>削除フラグ</summary>
        Private Enum Flg
            ''' <summary>
            ''' Value given to DelFlg when the 削除フラグ column is DBNull or reads as "False".
            ''' </summary>
            [False] = 0
            ''' <summary>
            ''' Value given to DelFlg for "True" and also for any other non-null value in the
            ''' column.
            ''' </summary>
            [True] = 1
        End Enum

#Region "新規追加※使用中"

#Region "一覧用データの取得　本体"

        ''' <summary>
        ''' 商談区分マスタから一覧データの取得
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function SelectListData() As DataTable

            Dim ds As DataSet

            ' Runs the fixed, parameterless query built by CreateListDataSQL, so rows come back
            ' ordered by 位置.
            ds = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), CommandType.Text, CreateListDataSQL)

            ' Returns Nothing rather than an empty table when there is no dataset or no row, so
            ' callers must test for Nothing before reading Rows.
            If IsNothing(ds) = False Then
                If IsNothing(ds.Tables(0)) = False Then
                    If ds.Tables(0).Rows.Count <> 0 Then
                        Return ds.Tables(0)
                    End If
                End If
            End If

            Return Nothing

        End Function

        ''' <summary>
        ''' 一覧データの取得（Where、Order）
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CreateListDataSQL() As String

            Dim sb As New StringBuilder

            With sb
                ' Selects every column, so the returned table's columns follow the table schema
                ' rather than a fixed list as in CreateListDataSQL2.
                .Append("Select " & vbCrLf)
                .Append("	*    " & vbCrLf)
                .Append("From " & vbCrLf)
                .Append("	商談区分マスタ " & vbCrLf)
                .Append("Order By " & vbCrLf)
                .Append("	位置 " & vbCrLf)
            End With

            Return sb.ToString

        End Function

#End Region

#Region "一覧用データの取得2　本体"

        ''' <summary>
        ''' 商談区分マスタから一覧データの取得　2
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function SelectListData2(ByVal strName As String _
                                        , ByVal bolDelFlg As Boolean _
                                        , ByVal strTorokubiST As String _
                                        , ByVal strTorokubiEN As String _
                                        , ByVal strKoshinbiST As String _
                                        , ByVal strKoshinbiEN As String _
                                        , ByVal strTorokuUser As String _
                                        , ByVal strKoshinUser As String _
                                        ) As DataTable

            ' ArySearch collects one entry per optional filter that CreateListDataSQL2 appends, so
            ' the parameter list always matches the placeholders actually present in the SQL text.
            Dim ArySearch As New Collections.ArrayList
            Dim param As New MelleRa.ParamController
            Dim ds As DataSet
            Dim prm(0) As IDataParameter
            Dim sql As String

            ' The SQL must be built before ConvArrayToParam runs, because building it is what
            ' fills ArySearch through the ByRef argument.
            sql = CreateListDataSQL2(strName _
                                     , bolDelFlg _
                                     , strTorokubiST _
                                     , strTorokubiEN _
                                     , strKoshinbiST _
                                     , strKoshinbiEN _
                                     , strTorokuUser _
                                     , strKoshinUser _
                                     , ArySearch _
                                     , param _
                                     )

            ' Turns the collected search parameters into prm, which is the array handed to
            ' ExecuteDataset together with the SQL text.
            param.ConvArrayToParam(ArySearch, prm)

            ds = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), CommandType.Text, sql, prm)

            ' Same empty-result rule as SelectListData: zero rows yields Nothing, not an empty
            ' DataTable.
            If IsNothing(ds) = False Then
                If IsNothing(ds.Tables(0)) = False Then
                    If ds.Tables(0).Rows.Count <> 0 Then
                        Return ds.Tables(0)
                    End If
                End If
            End If

            Return Nothing

        End Function


        ''' <summary>
        ''' 一覧データの取得2（Where、Order）2
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CreateListDataSQL2(ByVal strName As String _
                                            , ByVal bolDelFlg As Boolean _
                                            , ByVal strTorokubiST As String _
                                            , ByVal strTorokubiEN As String _
                                            , ByVal strKoshinbiST As String _
                                            , ByVal strKoshinbiEN As String _
                                            , ByVal strTorokuUser As String _
                                            , ByVal strKoshinUser As String _
                                            , ByRef ArySearch As Collections.ArrayList _
                                            , ByRef clsParam As MelleRa.ParamController _
                                            ) As String

            ' Builds the search query clause by clause; each optional filter appends its SQL and
            ' attaches its parameter in the same step, so the two cannot drift apart.
            Dim sb As New StringBuilder

            With sb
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
                .Append("	商談区分マスタ " & vbCrLf)
                .Append("Where " & vbCrLf)
                ' This first term gives the WHERE clause a fixed start, so every later filter can
                ' begin with AND without tracking whether it is the first condition.
                .Append("   (NO <> '')          " & vbCrLf)

                '商談区分名称 はLIKE検索
                '------------------------------------------------------------------------------------
                If strName <> Nothing Then

                    ' In VB, comparing a String with <> Nothing treats Nothing and "" alike, so
                    ' this clause is added only for a non-empty name.
                    .Append(" AND " & vbCrLf)
                    .Append("	名称 like @strName  " & vbCrLf)
                    ' Wraps the value for a contains match, so "abc" becomes "%abc%". Any % or _
                    ' in the input also acts as a LIKE wildcard.
                    clsParam.AttachParameter(ArySearch, "@strName", "%" & strName & "%")

                End If

                '削除フラグ
                '------------------------------------------------------------------------------------
                .Append(" AND " & vbCrLf)
                ' The delete-flag condition is always applied, so one search returns either
                ' flagged rows or unflagged rows, never both together.
                .Append("  (削除フラグ = @bolDelFlg) " & vbCrLf)
                clsParam.AttachParameter(ArySearch, "@bolDelFlg", bolDelFlg)

                '登録日
                '------------------------------------------------------------------------------------

                If strTorokubiST <> Nothing Or strTorokubiEN <> Nothing Then

                    ' One AND serves whichever branch below fires. Exactly one fires, because the
                    ' outer If ensures at least one bound is set and the three inner tests cover
                    ' the remaining combinations without overlap.
                    .Append(" AND " & vbCrLf)

                    If strTorokubiST <> Nothing And strTorokubiEN = Nothing Then
                        ' Style 111 renders 登録日 as yyyy/mm/dd text, so this is a string
                        ' comparison. The parameter must use the same zero-padded yyyy/MM/dd form
                        ' to sort correctly. The time of day is dropped, so a bound covers its
                        ' whole day.
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) " & vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)
                    End If

                    ' Only the end bound is set, so rows up to and including that day match.
                    If strTorokubiST = Nothing And strTorokubiEN <> Nothing Then
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) " & vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)
                    End If

                    ' Both bounds are set: the range is inclusive at both ends, and both
                    ' parameters are attached in the order their placeholders appear.
                    If strTorokubiST <> Nothing And strTorokubiEN <> Nothing Then
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) " & vbCrLf)
                        .Append("AND " & vbCrLf)
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) " & vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)
                        clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)
                    End If

                End If

                '更新日
                '------------------------------------------------------------------------------------

                If strKoshinbiST <> Nothing Or strKoshinbiEN <> Nothing Then

                    ' Same three-way bound handling as 登録日, applied to 更新日 with its own parameter
                    ' names.
                    .Append(" AND " & vbCrLf)

                    If strKoshinbiST <> Nothing And strKoshinbiEN = Nothing Then
                        ' Compared as yyyy/mm/dd text, so the start value must be zero-padded in
                        ' the same format.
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

                '登録ユーザ (LIKE検索) 
                '------------------------------------------------------------------------------------
                If strTorokuUser <> Nothing Then

                    .Append(" AND " & vbCrLf)
                    ' Contains match on the registering user, wrapped in % the same way as the
                    ' name filter.
                    .Append("	登録ユーザ like @strTorokuUser  " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strTorokuUser", "%" & strTorokuUser & "%")

                End If

                '更新ユーザ (LIKE検索) 
                '------------------------------------------------------------------------------------
                If strKoshinUser <> Nothing Then

                    .Append(" AND " & vbCrLf)
                    ' Contains match on the updating user, built the same way as the other LIKE
                    ' filters.
                    .Append("	更新ユーザ like @strKoshinUser  " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strKoshinUser", "%" & strKoshinUser & "%")

                End If

                ' Appended after every optional filter, so ORDER BY stays last whatever
                ' combination of clauses was added.
                .Append("   ORDER BY       " & vbCrLf)
                .Append("            位置    " & vbCrLf)

            End With

            Return sb.ToString

        End Function

#End Region

#Region "商談区分マスタ情報の取得(Where用)"

        ''' <summary>
        ''' 商談区分マスタ情報の取得
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function SelectUserData(ByVal Meisyo As String) As entityMast

            Dim ds As DataSet
            Dim prmMeisyo As IDataParameter

            ' The name is passed as a parameter and matched by exact equality on 名称, not by LIKE.
            prmMeisyo = Helper.CreateHasSettedParameter("@Meisyo", Meisyo)

            ds = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), CommandType.Text, CreateUserDataSQL, New IDataParameter() {prmMeisyo})

            If IsNothing(ds) = False Then
                If IsNothing(ds.Tables(0)) = False Then
                    If ds.Tables(0).Rows.Count <> 0 Then
                        ' Only the first row is converted, so if several rows share the name, the
                        ' others are ignored.
                        Return ConvertDataSetToEntity(ds.Tables(0))
                    End If
                End If
            End If

            Return Nothing

        End Function
        ''' <summary>
        ''' SQL文の生成（Where）
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CreateUserDataSQL() As String

            Dim sb As New StringBuilder

            With sb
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
                .Append("	dbo.商談区分マスタ " & vbCrLf)
                .Append("Where " & vbCrLf)
                .Append("	名称 = @Meisyo " & vbCrLf)
            End With

            Return sb.ToString

        End Function

#End Region

#Region "商談区分マスタエンティティへの変換"

        ''' <summary>
        '''   商談区分マスターをエンティティに変換
        ''' </summary>
        ''' <param name="dt"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function ConvertDataSetToEntity(ByVal dt As DataTable) As entityMast

            ' Reads row 0 only, so the caller must ensure the table has at least one row, as
            ' SelectUserData checks before calling.
            Dim entity As New entityMast

            With entity
                .No = ConvNullToString(dt.Rows(0).Item("No"), "")
                .Ichi = ConvNullToString(dt.Rows(0).Item("位置"), "")
                .Meisyo = ConvNullToString(dt.Rows(0).Item("名称"), "")

                ' A null 登録日 leaves TorokuBi at the entity's default; otherwise the value goes to
                ' ConvDateToString with format yyyy/MM/dd and fallback Date.MinValue.
                If Not IsDBNull(dt.Rows(0).Item("登録日")) Then
                    .TorokuBi = ConvDateToString(dt.Rows(0).Item("登録日"), "yyyy/MM/dd", Date.MinValue)
                End If

                If Not IsDBNull(dt.Rows(0).Item("更新日")) Then
                    .KoshinBi = ConvDateToString(dt.Rows(0).Item("更新日"), "yyyy/MM/dd", Date.MinValue)
                End If

                ' A null delete flag is treated as not deleted.
                If IsDBNull(dt.Rows(0).Item("削除フラグ")) Then
                    .DelFlg = Flg.False
                Else
                    ' Compares the column value against the strings "False" and "True". Anything
                    ' that matches neither falls to Case Else and is treated as deleted.
                    Select Case dt.Rows(0).Item("削除フラグ")
                        Case "False"
                            .DelFlg = Flg.False
                        Case "True"
                            .DelFlg = Flg.True
                        Case Else
                            .DelFlg = Flg.True
                    End Select
                End If

                ' Null user columns become empty strings through ConvNullToString with an empty
                ' default.
                .TorokuUser = ConvNullToString(dt.Rows(0).Item("登録ユーザ"), "")
                .KoshinUser = ConvNullToString(dt.Rows(0).Item("更新ユーザ"), "")

            End With

            Return entity
        End Function


#End Region

#Region "商談区分マスタの登録"
        ''' <summary>
        ''' 商談区分マスタを新規登録
        ''' </summary>
        ''' <param name="entity"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function Insert(ByVal entity As entityMast) As Integer

            Dim no As Integer = 0
            ' The connection is created outside Try, so a failure here propagates before any
            ' transaction or cleanup logic runs.
            Dim cn As IDbConnection = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
            Dim tran As IDbTransaction = Nothing

            Try

                cn.Open()
                ' tran is assigned only after BeginTransaction succeeds, so if Open fails, tran
                ' stays Nothing and the Catch skips Rollback.
                tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

                ' Delegates to the transactional overload and returns its result only after the
                ' commit succeeds.
                no = Insert(tran, entity)

                tran.Commit()

            Catch ex As Exception
                If IsNothing(tran) = False Then
                    ' Undoes the insert; Throw then rethrows the same exception with its stack
                    ' trace intact.
                    tran.Rollback()
                End If

                Throw
            Finally

                If IsNothing(tran) = False Then
                    ' Finally disposes the transaction, then the connection, on both the success
                    ' and failure paths.
                    tran.Dispose()
                End If

                If IsNothing(cn) = False Then
                    cn.Dispose()
                End If

            End Try

            Return no

        End Function

        ''' <summary>
        ''' 商談区分マスタを登録
        ''' </summary>
        ''' <param name="entity"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function Insert(ByVal tran As IDbTransaction _
                           , ByVal entity As entityMast) As Integer

            ' Seven parameters for the seven columns listed in CreateInsertSQL; NO is not among
            ' them.
            Dim prms(6) As IDataParameter

            prms(0) = Helper.CreateHasSettedParameter("Ichi", entity.Ichi)
            prms(1) = Helper.CreateHasSettedParameter("Name", entity.Meisyo)
            prms(2) = Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg)
            prms(3) = Helper.CreateHasSettedParameter("TorokuBi", entity.TorokuBi)
            ' Date.MinValue marks an update date that was never set, and it is written as NULL
            ' instead.
            If entity.KoshinBi = Date.MinValue Then
                prms(4) = Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
            Else
                prms(4) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
            End If
            prms(5) = Helper.CreateHasSettedParameter("TorokuUser", entity.TorokuUser)
            prms(6) = Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

            ' Runs inside the caller's transaction, so nothing is final until that transaction
            ' commits. The value returned is whatever Helper.ExecuteNonQuery reports.
            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateInsertSQL, prms)

        End Function

        ''' <summary>
        ''' 商談区分マスタへ登録する際のSQL文を生成
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CreateInsertSQL() As String

            Dim sb As New StringBuilder

            With sb
                ' The column list and the VALUES list must stay in the same order, because values
                ' are matched by position.
                .Append("INSERT INTO 商談区分マスタ " & vbCrLf)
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

            Return sb.ToString

        End Function

#End Region

#Region "商談区分マスタの物理削除"

        ''' <summary>
        ''' 商談区分マスタから物理削除
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function Delete(ByVal tran As IDbTransaction _
                               , ByVal entity As entityMast) As Integer

            Dim prms(0) As IDataParameter

            ' Only entity.No is used; every other field of the entity is ignored for this delete.
            prms(0) = Helper.CreateHasSettedParameter("@No", entity.No)

            ' Runs on the caller's transaction; the row is removed only when the caller commits.
            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL, prms)

        End Function

        ''' <summary>
        ''' 商談区分マスタから物理削除するSQL文を生成
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CreateDeleteSQL() As String

            Dim sb As New StringBuilder

            With sb
                .Append("DELETE FROM 商談区分マスタ " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                ' Removes the row or rows whose NO equals the parameter.
                .Append("	NO = @No " & vbCrLf)
            End With

            Return sb.ToString

        End Function

        ''' <summary>
        ''' 商談区分マスタから物理削除 2
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function Delete2(ByVal tran As IDbTransaction _
                               , ByVal entity As entityMast) As Integer

            Dim prms(0) As IDataParameter

            ' Keys on 位置 instead of NO, so every row sharing that position value is removed.
            prms(0) = Helper.CreateHasSettedParameter("@Ichi", entity.Ichi)

            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL2, prms)

        End Function

        ''' <summary>
        ''' 商談区分マスタから物理削除するSQL文を生成 2
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CreateDeleteSQL2() As String

            Dim sb As New StringBuilder

            With sb
                .Append("DELETE FROM 商談区分マスタ " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                ' Deletes by position value rather than by NO.
                .Append("	位置 = @Ichi " & vbCrLf)
            End With

            Return sb.ToString

        End Function

#End Region

#Region "商談区分マスタの更新"
        ''' <summary>
        ''' 商談区分マスタを更新する
        ''' </summary>
        ''' <param name="entity"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function Update(ByVal entity As entityMast) As Integer

            Dim no As Integer = 0
            Dim cn As IDbConnection = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
            Dim tran As IDbTransaction = Nothing

            Try

                cn.Open()
                ' Same pattern as Insert: the transaction exists only once BeginTransaction
                ' returns, which the Catch and Finally rely on.
                tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

                ' Delegates to the transactional overload; its result is returned after commit.
                no = Update(tran, entity)

                tran.Commit()

            Catch ex As Exception
                If IsNothing(tran) = False Then
                    ' Rolls back the update and rethrows the original exception.
                    tran.Rollback()
                End If

                Throw
            Finally

                If IsNothing(tran) = False Then
                    tran.Dispose()
                End If

                If IsNothing(cn) = False Then
                    cn.Dispose()
                End If

            End Try

            Return no

        End Function
        ''' <summary>
        ''' 商談区分マスタを更新
        ''' </summary>
        ''' <param name="entity"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function Update(ByVal tran As IDbTransaction _
                               , ByVal entity As entityMast) As Integer

            ' Six parameters. 登録日 and 登録ユーザ are not included, so an update leaves their inserted
            ' values untouched.
            Dim prms(5) As IDataParameter
            prms(0) = Helper.CreateHasSettedParameter("No", entity.No)
            prms(1) = Helper.CreateHasSettedParameter("Ichi", entity.Ichi)
            prms(2) = Helper.CreateHasSettedParameter("Name", entity.Meisyo)
            prms(3) = Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg)
            ' As in Insert, an unset update date (Date.MinValue) is stored as NULL.
            If entity.KoshinBi = Date.MinValue Then
                prms(4) = Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
            Else
                prms(4) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
            End If
            prms(5) = Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

            ' Executes within the caller's transaction; the outer Update overload commits it.
            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL, prms)

        End Function
        ''' <summary>
        ''' 商談区分マスタを更新する際のSQL文を生成
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CreateUpdateSQL() As String

            Dim sb As New StringBuilder

            With sb
                .Append("UPDATE 商談区分マスタ           " & vbCrLf)
                .Append("SET " & vbCrLf)
                .Append("	位置          = @Ichi,            " & vbCrLf)
                .Append("	名称          = @Name,          " & vbCrLf)
                .Append("	削除フラグ    = @DelFlg,        " & vbCrLf)
                .Append("	更新日        = @KoshinBi,      " & vbCrLf)
                .Append("	更新ユーザ    = @KoshinUser     " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                ' NO selects the row, so 位置 itself can be changed by this update.
                .Append("	NO     = @No                   " & vbCrLf)
            End With

            Return sb.ToString

        End Function

#End Region

#Region "商談区分マスタの名称取得"

        ''' <summary>
        ''' 商談区分マスタから名称を取得
        ''' </summary>
        ''' <param name="No"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetName(ByVal No As String) As String

            Dim prms(0) As IDataParameter

            ' The key value is passed as a parameter rather than concatenated into the SQL text.
            prms(0) = Helper.CreateHasSettedParameter("@No", No)

            ' ExecuteScalar yields the first column of the first row. The result goes through
            ' ConvNullToString with an empty-string default, so no match returns "".
            Dim strName As String = ConvNullToString(Helper.ExecuteScalar(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), CommandType.Text, CreateGetNameSQL, prms), "")

            Return strName

        End Function

        ''' <summary>
        ''' 商談区分マスタから名称を取得するSQL文を生成
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CreateGetNameSQL() As String

            Dim sb As New StringBuilder

            With sb
                .Append("SELECT NO FROM 商談区分マスタ " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	NO = @No " & vbCrLf)
            End With

            Return sb.ToString

        End Function

#End Region

#End Region
    End Class
End Namespace
