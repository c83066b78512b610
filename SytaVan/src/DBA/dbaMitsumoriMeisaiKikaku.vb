' Reads and writes rows of the 見積明細規格マスタ table through the shared Helper. Each public method pairs
' with a private builder that returns the SQL text it runs. Searches return the first DataTable of
' the result, or Nothing when it has no rows, and SelectUserData maps the first matching row into
' an entityMast. Insert and Update each have two overloads: the one taking only an entity opens a
' connection and a ReadCommitted transaction, then calls the overload taking a transaction, so
' several writes can share one transaction by calling that second form directly. Delete and
' Delete2 exist only in the transaction form, so the caller owns the connection, commit and
' rollback.
Imports SytaVan.Entity
Imports MelleRa
Imports MelleRa.DBA
Imports EvmeFen
Imports System.Text
Namespace DBA

    '****************************************************************************
    ' クラス名     ：dbaMitsumoriMeisaiKikaku
    ' 機能概要     ：見積明細規格マスタデータアクセスクラス
    ' 備考         ：
    ' Histroy      ：2013.03.11 Create
    '****************************************************************************
    Public Class dbaMitsumoriMeisaiKikaku
        Inherits DataAccessBase

#Region "一覧検索処理"

        '****************************************************************************
        ' Level        ：
        ' 関数名       ：
        ' 機能概要     ：
        ' 備考         ：
        ' Histroy      ：2013.03.11 Create
        '****************************************************************************
        Public Function SelectListData() As DataTable

            '戻り値
            Dim ds As DataSet

            ' Runs the fixed, unfiltered query on a connection from Helper.GetConnection; no
            ' parameters are passed because this SQL has no placeholders.
            ds = Helper.ExecuteDataset(Helper.GetConnection, _
                                            CommandType.Text, _
                                            CreateListDataSQL())

            ' An empty result is reported as Nothing, not as a zero-row table, so callers must
            ' test for Nothing before binding or looping; SelectListData2 and SelectUserData use
            ' the same three checks.
            If Not IsNothing(ds) Then
                If Not IsNothing(ds.Tables(0)) Then
                    If ds.Tables(0).Rows.Count <> 0 Then
                        Return ds.Tables(0)
                    End If
                End If
            End If

            Return Nothing

        End Function

        '****************************************************************************
        ' 関数名       ：
        ' 機能概要     ：
        ' 備考         ：
        ' Histroy      ：2013.03.11 Create
        '****************************************************************************
        Private Function CreateListDataSQL() As String

            Dim sql As StringBuilder = New StringBuilder

            With sql
                ' Every column is returned, sorted by 位置 in ascending order.
                .Append("Select " & vbCrLf)
                .Append("	*    " & vbCrLf)
                .Append("From " & vbCrLf)
                .Append("	見積明細規格マスタ " & vbCrLf)
                .Append("Order By " & vbCrLf)
                .Append("	位置 " & vbCrLf)
            End With

            Return sql.ToString

        End Function

#End Region

#Region "一覧検索処理2"

        '****************************************************************************
        ' Level        ：
        ' 関数名       ：
        ' 機能概要     ：
        ' 備考         ：
        ' Histroy      ：2013.03.11 Create
        '****************************************************************************
        Public Function SelectListData2(ByVal strName As String, _
                                        ByVal bolDelFlg As Boolean, _
                                        ByVal strTorokubiST As String, _
                                        ByVal strTorokubiEN As String, _
                                        ByVal strKoshinbiST As String, _
                                        ByVal strKoshinbiEN As String, _
                                        ByVal strTorokuUser As String, _
                                        ByVal strKoshinUser As String) As DataTable
            '戻り値
            Dim ds As DataSet

            ' aryList and clsParam start empty and are filled by CreateListDataSQL2 each time it
            ' appends a placeholder, so the SQL text and the collected values always cover the
            ' same filters.
            Dim aryList As New ArrayList
            Dim clsParam As New ParamController
            Dim Params(0) As IDataParameter

            '1:検索データ
            Dim sql As String = CreateListDataSQL2(strName, bolDelFlg, strTorokubiST, strTorokubiEN, strKoshinbiST, strKoshinbiEN, strTorokuUser, strKoshinUser, aryList, clsParam)
            '2:検索パラメータ設定
            clsParam.ConvArrayToParam(aryList, Params)

            ' Params is passed only after ConvArrayToParam has been given the collected list, so
            ' the query runs with the values gathered while the SQL was built.
            ds = Helper.ExecuteDataset(Helper.GetConnection, _
                                            CommandType.Text, _
                                            sql, Params)

            If Not IsNothing(ds) Then
                If Not IsNothing(ds.Tables(0)) Then
                    If ds.Tables(0).Rows.Count <> 0 Then
                        Return ds.Tables(0)
                    End If
                End If
            End If

            Return Nothing

        End Function

        '****************************************************************************
        ' 関数名       ：
        ' 機能概要     ：
        ' 備考         ：
        ' Histroy      ：2013.03.11 Create
        '****************************************************************************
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

            Dim sql As StringBuilder = New StringBuilder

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
                .Append("	見積明細規格マスタ " & vbCrLf)
                ' The Where clause always opens with NO <> ''. This leaves out rows whose NO is
                ' empty or NULL, and it gives every later filter a predicate to follow, so each
                ' optional filter can simply begin with AND.
                .Append("Where " & vbCrLf)
                '高速化
                .Append("   (NO <> '')          " & vbCrLf)

                '見出し検索-200-3300-0130
                If strName <> Nothing Then
                    ' A Nothing or empty strName skips this filter, since VB compares Nothing as
                    ' an empty string. Otherwise the value is wrapped in % on both sides, so 'ABC'
                    ' matches any 名称 containing ABC.
                    .Append(" AND " & vbCrLf)
                    .Append("	名称 like @strName  " & vbCrLf)
                    ' The search text is passed as a parameter value, not spliced into the SQL,
                    ' but any % or _ it contains still act as LIKE wildcards.
                    clsParam.AttachParameter(ArySearch, "@strName", "%" & strName & "%")
                End If
                '見出し検索-200-3300-0130

                .Append(" AND " & vbCrLf)
                ' The deleted-flag filter is always applied, so a search returns either only
                ' flagged rows or only unflagged rows, never both together.
                .Append("  (削除フラグ = @bolDelFlg) " & vbCrLf)
                clsParam.AttachParameter(ArySearch, "@bolDelFlg", bolDelFlg)

                ' At least one bound must be set to enter here. The three inner cases exclude each
                ' other, so exactly one appends its condition and parameters after the AND. Or and
                ' And do not short-circuit, which does no harm because every operand is a plain
                ' comparison.
                If (strTorokubiST <> Nothing) Or (strTorokubiEN <> Nothing) Then
                    .Append(" AND " & vbCrLf)

                    If (strTorokubiST <> Nothing) And (strTorokubiEN = Nothing) Then
                        ' Style 111 renders 登録日 as yyyy/mm/dd text, so the test is a string
                        ' comparison that ignores the time of day. Bounds must use the same
                        ' zero-padded form: with a start of '2013/03/01', a row registered
                        ' 2013-03-11 10:00 gives '2013/03/11', which compares greater and is kept.
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) " & vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)
                    End If

                    If (strTorokubiST = Nothing) And (strTorokubiEN <> Nothing) Then
                        ' Because the time is dropped, the end bound covers the whole end day: an
                        ' end of '2013/03/11' keeps a row registered 2013-03-11 23:59, whose text
                        ' equals the bound.
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) " & vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)
                    End If

                    If (strTorokubiST <> Nothing) And (strTorokubiEN <> Nothing) Then
                        ' With both bounds set, the range is inclusive at each end. A start later
                        ' than the end, such as '2013/04/01' to '2013/03/01', matches no rows
                        ' rather than raising an error.
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) " & vbCrLf)
                        .Append("AND " & vbCrLf)
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) " & vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)
                        clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)
                    End If
                End If

                ' Same three-way choice as the registration range, applied to 更新日 with its own
                ' placeholder names, so both ranges can be used in one search.
                If (strKoshinbiST <> Nothing Or strKoshinbiEN <> Nothing) Then
                    .Append(" AND " & vbCrLf)

                    If (strKoshinbiST <> Nothing) And (strKoshinbiEN = Nothing) Then
                        ' A row whose 更新日 is NULL fails every comparison, so setting either update
                        ' bound leaves out rows that were never updated.
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinbiST) " & vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strKoshinbiST", strKoshinbiST)
                    End If

                    If (strKoshinbiST = Nothing) And (strKoshinbiEN <> Nothing) Then
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinbiEN) " & vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strKoshinbiEN", strKoshinbiEN)
                    End If

                    If (strKoshinbiST <> Nothing) And (strKoshinbiEN <> Nothing) Then
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinbiST) " & vbCrLf)
                        .Append("AND " & vbCrLf)
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinbiEN) " & vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strKoshinbiST", strKoshinbiST)
                        clsParam.AttachParameter(ArySearch, "@strKoshinbiEN", strKoshinbiEN)
                    End If
                End If

                '見出し検索-200-3300-0130
                If strTorokuUser <> Nothing Then
                    ' Partial match on the registering user, built like the 名称 filter; an empty or
                    ' Nothing value adds nothing.
                    .Append(" AND " & vbCrLf)
                    .Append("	登録ユーザ like @strTorokuUser  " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strTorokuUser", "%" & strTorokuUser & "%")
                End If
                '見出し検索-200-3300-0130

                '見出し検索-200-3300-0130
                If strKoshinUser <> Nothing Then
                    ' Partial match on the updating user, following the same rule.
                    .Append(" AND " & vbCrLf)
                    .Append("	更新ユーザ like @strKoshinUser  " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strKoshinUser", "%" & strKoshinUser & "%")
                End If
                '見出し検索-200-3300-0130


                .Append("   ORDER BY       " & vbCrLf)
                ' ORDER BY is appended after every optional filter, so it stays the final clause
                ' whichever filters were added.
                .Append("            位置    " & vbCrLf)

            End With

            Return sql.ToString


        End Function

#End Region

#Region "単一取得処理"

        '****************************************************************************
        ' 関数名       ：SelectUserData
        ' 機能概要     ：単一データを取得するメソッド
        ' 備考         ：
        ' Histroy      ：2013.03.11 Create
        '****************************************************************************
        Public Function SelectUserData(Meisyo As String) As entityMast

            '1:<<パラメータ>>生成
            Dim param As IDataParameter = Helper.CreateHasSettedParameter("@Meisyo", Meisyo)

            '2:<<DataSet>>取得
            Dim ds As DataSet

            ' The @Meisyo parameter feeds an = test on 名称 in CreateUserDataSQL, so this lookup
            ' needs an exact match, unlike the LIKE search in SelectListData2.
            ds = Helper.ExecuteDataset(Helper.GetConnection, _
                                       CommandType.Text, _
                                       CreateUserDataSQL(), _
                                       param)

            If Not IsNothing(ds) Then
                If Not IsNothing(ds.Tables(0)) Then
                    If ds.Tables(0).Rows.Count <> 0 Then
                        ' Only the first row becomes the entity. If several rows share the same
                        ' 名称, the query has no ORDER BY, so this code does not decide which of
                        ' them comes first.
                        Return ConvertDataSetToEntity(ds.Tables(0))
                    End If
                End If
            End If
            Return Nothing

        End Function

        '****************************************************************************
        ' 機能概要     ：単一取得SQLを返す
        ' 備考         ：
        ' Histroy      ：2013.03.11 Create
        '****************************************************************************
        Private Function CreateUserDataSQL() As String

            Dim sql As StringBuilder = New StringBuilder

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
                .Append("	dbo.見積明細規格マスタ " & vbCrLf)
                .Append("Where " & vbCrLf)
                .Append("	名称 = @Meisyo " & vbCrLf)

            End With


            Return sql.ToString


        End Function

        '****************************************************************************
        ' 機能概要     ：DataSetからEntityクラスに変換する
        ' 備考         ：
        ' Histroy      ：2013.03.11 Create
        '****************************************************************************
        Private Function ConvertDataSetToEntity(dt As DataTable) As entityMast

            Dim entity As New entityMast

            ' This is reached only after the caller has checked that the table has at least one
            ' row, so Rows(0) exists.
            Dim dr As DataRow = dt.Rows(0)

            With entity

                .No = Converter.ConvNullToString(dr("No"))
                .Ichi = Converter.ConvNullToString(dr("位置"))
                .Meisyo = Converter.ConvNullToString(dr("名称"))

                ' Dates are set only when the column is not DBNull, so a NULL date leaves the
                ' property at its default. A present date reaches the entity by way of the text
                ' from ConvDateToString, which CDate parses back.
                If Not IsDBNull(dr("登録日")) Then
                    .TorokuBi = CDate(Converter.ConvDateToString(dr("登録日")))
                End If
                If Not IsDBNull(dr("更新日")) Then
                    .KoshinBi = CDate(Converter.ConvDateToString(dr("更新日")))
                End If

                If IsDBNull(dr("削除フラグ")) Then
                    .DelFlg = False
                Else
                    ' The flag is compared with the text forms of a Boolean: NULL and "False" give
                    ' False, "True" gives True, and any other value is treated as True, so
                    ' unexpected content marks the row as deleted.
                    Select Case dr("削除フラグ")
                        Case "False"
                            .DelFlg = False
                        Case "True"
                            .DelFlg = True
                        Case Else
                            .DelFlg = True
                    End Select
                End If

                .TorokuUser = Converter.ConvNullToString(dr("登録ユーザ"))
                .KoshinUser = Converter.ConvNullToString(dr("更新ユーザ"))

            End With

            Return entity

        End Function

#End Region

#Region "追加・更新処理"

        '****************************************************************************
        ' 関数名       ：Insert
        ' 機能概要     ：追加処理をする
        ' 備考         ：
        ' Histroy      ：2013.03.11 Create
        '****************************************************************************
        Public Function Insert(entity As entityMast) As Integer

            Dim ret As Integer = 0

            Dim cn As IDbConnection = Helper.GetConnection
            Dim tran As IDbTransaction = Nothing

            Try
                ' The connection is opened here because BeginTransaction needs an open connection.
                cn.Open()
                tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

                ' The transaction overload does the actual work; this wrapper only adds the
                ' connection, transaction and commit around it and returns that overload's result.
                ret = Me.Insert(tran, entity)

                tran.Commit()

            Catch ex As Exception

                ' tran is still Nothing if Open or BeginTransaction failed, so a rollback is tried
                ' only when a transaction exists. Throw then rethrows the original exception with
                ' its stack trace.
                If Not IsNothing(tran) Then
                    tran.Rollback()
                End If

                Throw
            Finally
                ' Cleanup runs on both the success and failure paths, and the transaction is
                ' disposed before the connection it belongs to.
                If Not IsNothing(tran) Then
                    tran.Dispose()
                End If
                If Not IsNothing(cn) Then
                    cn.Dispose()
                End If
            End Try

            Return ret

        End Function

        '****************************************************************************
        ' 機能概要     ：追加処理をする
        ' 備考         ：
        ' Histroy      ：2013.03.11 Create
        '****************************************************************************
        Public Function Insert(tran As IDbTransaction, entity As entityMast) As Integer
            'SQL文作成( Insert~Values() )
            Dim sql As String = Me.CreateInsertSQL

            'パラメータ設定
            Dim param(6) As IDataParameter
            ' NO appears neither in these parameters nor in the INSERT column list, so this
            ' statement does not supply it.
            param(0) = Helper.CreateHasSettedParameter("Ichi", entity.Ichi)
            param(1) = Helper.CreateHasSettedParameter("Name", entity.Meisyo)
            param(2) = Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg)
            ' The registration date is sent as it is. As in Update, an unset update date becomes NULL.
            param(3) = Helper.CreateHasSettedParameter("TorokuBi", entity.TorokuBi)
            ' A Date that was never set equals Nothing, which is DateTime.MinValue, so this
            ' comparison detects an unassigned update date.
            If entity.KoshinBi = Nothing Then
                param(4) = Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
            Else
                param(4) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
            End If
            param(5) = Helper.CreateHasSettedParameter("TorokuUser", entity.TorokuUser)
            param(6) = Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

            ' Runs on the caller's transaction, so nothing is committed here; the caller commits
            ' or rolls back.
            Return Helper.ExecuteNonQuery(tran, _
                                          CommandType.Text, _
                                          sql, _
                                          param)
        End Function

        '****************************************************************************
        ' 機能概要     ：挿入用SQLを返します
        ' 備考         ：
        ' Histroy      ：2013.03.11 Create
        '****************************************************************************
        Private Function CreateInsertSQL() As String

            Dim sql As StringBuilder = New StringBuilder

            With sql
                ' The VALUES placeholders line up one to one with the column list, so a new column
                ' needs a column name, a placeholder and a parameter in Insert.
                .Append("INSERT INTO 見積明細規格マスタ " & vbCrLf)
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

            Return sql.ToString

        End Function

#End Region

#Region "削除処理"

        'ユーザーNoから
        Public Function Delete(tran As IDbTransaction, entity As entityMast) As Integer
            ' Removes rows whose NO equals entity.No, the same key Update targets. It runs only
            ' inside the caller's transaction, which must already be open.
            Dim sql As String = Me.CreateDeleteSQL
            'パラメータ設定
            Dim param(0) As IDataParameter
            param(0) = Helper.CreateHasSettedParameter("@No", entity.No)
            'ヘルパー呼出
            Return Helper.ExecuteNonQuery(tran, CommandType.Text, sql, param)

        End Function

        '****************************************************************************
        ' 機能概要     ：削除用SQLを返します
        ' 備考         ：
        ' Histroy      ：2013.03.11 Create
        '****************************************************************************
        Private Function CreateDeleteSQL() As String

            Dim sql As StringBuilder = New StringBuilder

            With sql
                .Append("DELETE FROM 見積明細規格マスタ " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	NO = @No " & vbCrLf)
            End With

            Return sql.ToString

        End Function

        '位置から
        Public Function Delete2(tran As IDbTransaction, entity As entityMast) As Integer
            ' Uses 位置 as the key instead of NO, so every row with that position is removed and
            ' entity.No is ignored.
            Dim sql As String = Me.CreateDeleteSQL2
            'パラメータ設定
            Dim param(0) As IDataParameter
            param(0) = Helper.CreateHasSettedParameter("@Ichi", entity.Ichi)
            'ヘルパー呼出
            Return Helper.ExecuteNonQuery(tran, CommandType.Text, sql, param)

        End Function

        '****************************************************************************
        ' 機能概要     ：削除用SQLを返します
        ' 備考         ：
        ' Histroy      ：2013.03.11 Create
        '****************************************************************************
        Private Function CreateDeleteSQL2() As String

            Dim sql As StringBuilder = New StringBuilder

            With sql
                .Append("DELETE FROM 見積明細規格マスタ " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	位置 = @Ichi " & vbCrLf)
            End With

            Return sql.ToString

        End Function

#End Region

#Region "更新処理"

        '****************************************************************************
        ' 関数名       ：Update
        ' 機能概要     ：更新処理をする
        ' 備考         ：
        ' Histroy      ：2013.03.11 Create
        '****************************************************************************
        Public Function Update(entity As entityMast) As Integer

            ' Uses the same connection, transaction and cleanup pattern as the single-argument
            ' Insert, wrapped around the transaction overload of Update.
            Dim ret As Integer = 0

            Dim cn As IDbConnection = Helper.GetConnection
            Dim tran As IDbTransaction = Nothing

            Try
                cn.Open()
                tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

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
                If Not IsNothing(cn) Then
                    cn.Dispose()
                End If
            End Try

            Return ret

        End Function

        '****************************************************************************
        ' 機能概要     ：更新処理をする
        ' 備考         ：
        ' Histroy      ：2013.03.11 Create
        '****************************************************************************
        Public Function Update(tran As IDbTransaction, entity As entityMast) As Integer
            'SQL文作成( Update~() )
            Dim sql As String = Me.CreateUpdateSQL

            'パラメータ設定
            Dim param(5) As IDataParameter
            ' Only NO, position, name, flag and the update fields are sent. 登録日 and 登録ユーザ are
            ' absent from the SET list, so the registration details stay as they were inserted.
            param(0) = Helper.CreateHasSettedParameter("No", entity.No)
            param(1) = Helper.CreateHasSettedParameter("Ichi", entity.Ichi)
            param(2) = Helper.CreateHasSettedParameter("Name", entity.Meisyo)
            param(3) = Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg)

            ' Same MinValue test as in Insert: an unset update date writes NULL to 更新日 instead of
            ' storing year 1.
            If entity.KoshinBi = Nothing Then
                param(4) = Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
            Else
                param(4) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
            End If

            param(5) = Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

            Return Helper.ExecuteNonQuery(tran, _
                                          CommandType.Text, _
                                            sql, _
                                          param)

        End Function

        '****************************************************************************
        ' 機能概要     ：更新用SQLを返します
        ' 備考         ：
        ' Histroy      ：2013.03.11 Create
        '****************************************************************************
        Private Function CreateUpdateSQL() As String

            Dim sql As StringBuilder = New StringBuilder

            With sql
                ' The WHERE on NO limits the change to rows with that key; a NO that matches
                ' nothing updates no rows and raises no error.
                .Append("UPDATE 見積明細規格マスタ           " & vbCrLf)
                .Append("SET " & vbCrLf)
                .Append("	位置          = @Ichi,            " & vbCrLf)
                .Append("	名称          = @Name,          " & vbCrLf)
                .Append("	削除フラグ    = @DelFlg,        " & vbCrLf)
                .Append("	更新日        = @KoshinBi,      " & vbCrLf)
                .Append("	更新ユーザ    = @KoshinUser     " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	NO     = @No                   " & vbCrLf)
            End With

            Return sql.ToString

        End Function

#End Region

#Region "存在チェック"

        '****************************************************************************
        ' 関数名       ：
        ' 機能概要     ：
        ' 備考         ：
        ' Histroy      ：2013.03.11 Create
        '****************************************************************************
        Public Function GetName(ByVal No As String) As String

            ' Works as an existence check: the query selects the NO column for the given NO, so
            ' the result equals the passed No when such a row exists.
            Dim Params(0) As IDataParameter

            'パラメータ設定
            Params(0) = Helper.CreateHasSettedParameter("@No", No)


            ' ExecuteScalar yields only the first column of the first row. When no row matches,
            ' the returned string is whatever ConvNullToString makes of that empty scalar result.
            Dim CountingNo As String = Converter.ConvNullToString( _
                                        Helper.ExecuteScalar(Helper.GetConnection, _
                                                            CommandType.Text, _
                                                            CreateGetNameSQL(), _
                                                            Params))
            Return CountingNo

        End Function

        '****************************************************************************
        ' 関数名       ：
        ' 機能概要     ：
        ' 備考         ：
        ' Histroy      ：2013.03.11 Create
        '****************************************************************************
        Private Function CreateGetNameSQL() As String
            'SQL文
            Dim sql As StringBuilder = New StringBuilder

            With sql
                .Append("SELECT NO FROM 見積明細規格マスタ " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	NO = @No " & vbCrLf)
            End With

            Return sql.ToString

        End Function

#End Region

    End Class

End Namespace
