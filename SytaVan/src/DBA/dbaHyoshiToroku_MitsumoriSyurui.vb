' Reads and writes rows of the 表紙登録_見積種類 table on SQL Server through the inherited Helper, and
' every method that opens its own connection uses the same GetConnection arguments. Each public
' read pairs with a private builder that returns the SQL text. The list searches return a
' DataTable, the name lookup maps the first row into an entityMast, and these reads return Nothing
' instead of an empty table. Insert and Update each come in two forms: one opens a connection and
' a ReadCommitted transaction, calls the form that takes a transaction, then commits or rolls
' back. Delete and Delete2 exist only in the transaction form, so the caller must supply, commit
' and dispose that transaction.
Option Explicit On
Imports MelleRa.DBA
Imports EvmeFen
Imports SytaVan.Entity

Namespace DBA
    ''' <summary>
    ''' Holds no state of its own; every method builds its SQL afresh and takes its connection or
    ''' transaction per call, so calls do not depend on each other's order.
    ''' </summary>
    Public Class dbaHyoshiToroku_MitsumoriSyurui
        Inherits DataAccessBase

#Region "テーブル マスタ項目 担当者情報 一覧"

        '*************************************************************************************
        '  テーブル 　    : 表紙登録_見積種類
        '*************************************************************************************

        ''' <summary>
        ''' 全データ読込処理（画面起動時・リロード時）
        ''' </summary>
        ''' <returns>取得データ</returns>
        ''' <remarks>全データの表示を行う</remarks>
        Function SelectListData() As DataTable
            ' Runs the parameterless query from CreateListDataSQL on a connection obtained for
            ' this call alone.
            Dim ds As DataSet = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), CommandType.Text, CreateListDataSQL())

            ' An empty result is reported as Nothing rather than as an empty DataTable, so callers
            ' must test for Nothing before binding or iterating.
            If IsNothing(ds) OrElse
                IsNothing(ds.Tables(0)) OrElse ds.Tables(0).Rows.Count = 0 Then
                Return Nothing
            End If

            Return ds.Tables(0)
        End Function

        ''' <summary>
        ''' 全データ読込処理SQL作成
        ''' </summary>
        ''' <returns>読込用SQL</returns>
        Private Function CreateListDataSQL() As String
            ' Returns every column and every row, including rows whose 削除フラグ is set, ordered by 位置
            ' so the list follows the stored position order.
            Dim sql As New Text.StringBuilder

            With sql
                .Append("Select " & vbCrLf)
                .Append("	*    " & vbCrLf)
                .Append("From " & vbCrLf)
                .Append("	表紙登録_見積種類 " & vbCrLf)
                .Append("Order By " & vbCrLf)
                .Append("	位置 " & vbCrLf)
            End With

            Return sql.ToString
        End Function

        ''' <summary>
        ''' データ読込処理（条件指定）
        ''' </summary>
        ''' <param name="strName">名称</param>
        ''' <param name="bolDelFlg">表示区分</param>
        ''' <param name="strTorokubiST">登録日(開始)</param>
        ''' <param name="strTorokubiEN">登録日(終了)</param>
        ''' <param name="strKoshinbiST">最終更新日(開始)</param>
        ''' <param name="strKoshinbiEN">最終更新日(終了)</param>
        ''' <param name="strTorokuUser">登録ユーザ</param>
        ''' <param name="strKoshinUser">最新更新ユーザ</param>
        ''' <returns>取得データ</returns>
        Function SelectListData2(ByVal strName As String, _
                                  ByVal bolDelFlg As Boolean, _
                                 ByVal strTorokubiST As String, _
                                 ByVal strTorokubiEN As String, _
                                  ByVal strKoshinbiST As String, _
                                  ByVal strKoshinbiEN As String, _
                                ByVal strTorokuUser As String, _
                                ByVal strKoshinUser As String) As DataTable

            ' ary collects name/value pairs that CreateListDataSQL2 attaches through clsParam
            ' while it writes the matching placeholders.
            Dim ary As New ArrayList
            Dim clsParam As New MelleRa.ParamController

            Dim SearchParams As IDataParameter()
            ' ReDim with an upper bound of -1 gives a zero-length array. ConvArrayToParam then
            ' fills it from ary, which holds at least @bolDelFlg because that condition is never
            ' skipped.
            ReDim SearchParams(0 - 1)

            ' Must run before the conversion below, because ary is empty until the builder has
            ' decided which conditions to write.
            Dim sql As String = CreateListDataSQL2(strName, bolDelFlg, strTorokubiST, strTorokubiEN, strKoshinbiST, strKoshinbiEN, strTorokuUser, strKoshinUser, ary, clsParam)
            ' The parameters match exactly the placeholders the builder appended. For example, a
            ' name plus a start registration date give @strName, @bolDelFlg and @strTorokubiST, in
            ' that order.
            clsParam.ConvArrayToParam(ary, SearchParams)
            Dim ds As DataSet = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), CommandType.Text, sql, SearchParams)

            If IsNothing(ds) OrElse
                IsNothing(ds.Tables(0)) OrElse ds.Tables(0).Rows.Count = 0 Then
                Return Nothing
            End If
            Return ds.Tables(0)
        End Function


        ''' <summary>
        ''' データ読込処理（条件指定）SQL作成処理
        ''' </summary>
        ''' <param name="strName">名称</param>
        ''' <param name="bolDelFlg">表示区分</param>
        ''' <param name="strTorokubiST">登録日(開始)</param>
        ''' <param name="strTorokubiEN">登録日(終了)</param>
        ''' <param name="strKoshinbiST">最終更新日(開始)</param>
        ''' <param name="strKoshinbiEN">最終更新日(終了)</param>
        ''' <param name="strTorokuUser">登録ユーザ</param>
        ''' <param name="strKoshinUser">最新更新ユーザ</param>
        Private Function CreateListDataSQL2(ByVal strName As String, _
                                  ByVal bolDelFlg As Boolean, _
                                 ByVal strTorokubiST As String, _
                                 ByVal strTorokubiEN As String, _
                                  ByVal strKoshinbiST As String, _
                                  ByVal strKoshinbiEN As String, _
                                ByVal strTorokuUser As String, _
                                ByVal strKoshinUser As String, _
                                    ByRef ArySearch As ArrayList, _
                                    ByRef clsParam As MelleRa.ParamController) As String
            ' Builds the WHERE clause piece by piece, and each placeholder it writes gets its
            ' value attached to ArySearch in the same step, so SQL and parameters stay in step.
            ' Adding a condition needs both an Append and an AttachParameter.
            Dim sql As New System.Text.StringBuilder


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
                .Append("	表紙登録_見積種類 " & vbCrLf)
                .Append("Where " & vbCrLf)
                ' (NO <> '') is a base condition, so every following condition can start with AND
                ' without tracking whether it is the first; it also leaves out rows whose NO is an
                ' empty string.
                .Append("   (NO <> '')          " & vbCrLf)
                ' In VB a string compared with Nothing treats Nothing and "" alike, so a blank
                ' name adds no filter. Otherwise the value is wrapped for a substring match, e.g.
                ' 見積 becomes %見積%.
                If strName <> Nothing Then
                    .Append(" AND " & vbCrLf)
                    .Append("	名称 like @strName  " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strName", "%" & strName & "%")
                End If

                ' Unlike the other filters, the 削除フラグ condition is always written. The result
                ' therefore holds either only flagged rows or only unflagged rows, depending on
                ' bolDelFlg.
                .Append(" AND " & vbCrLf)
                .Append("  (削除フラグ = @bolDelFlg) " & vbCrLf)
                clsParam.AttachParameter(ArySearch, "@bolDelFlg", bolDelFlg)

                ' The outer test ensures at least one bound is set, so the AND written next is
                ' followed by exactly one of the three mutually exclusive branches below.
                If strTorokubiST <> Nothing Or strTorokubiEN <> Nothing Then

                    '登録日（開始と終了を設定した場合）
                    '------------------------------------------------------
                    '開始
                    '------------------------------------------------------
                    .Append(" AND " & vbCrLf)
                    ' Start only: for example, a start given with a blank end yields a single
                    ' condition on 登録日 >= @strTorokubiST and attaches one parameter.
                    If strTorokubiST <> Nothing And strTorokubiEN = Nothing Then
                        ' CONVERT style 111 renders the date as yyyy/mm/dd text without the time,
                        ' and the comparison is then between strings. The bound passed in must use
                        ' the same zero-padded yyyy/MM/dd form to compare in date order.
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) " & vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)
                    End If
                    '------------------------------------------------------
                    '終了
                    '------------------------------------------------------
                    If strTorokubiST = Nothing And strTorokubiEN <> Nothing Then
                        ' End only: rows registered on or before the end day, with only
                        ' @strTorokubiEN attached.
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) " & vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)
                    End If
                    '------------------------------------------------------
                    '両方
                    '------------------------------------------------------
                    If strTorokubiST <> Nothing And strTorokubiEN <> Nothing Then
                        ' With both bounds the range is inclusive at each end. Because the time
                        ' part is dropped, a row registered late on the end day still matches an
                        ' end bound equal to that day.
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) " & vbCrLf)
                        .Append("AND " & vbCrLf)
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) " & vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)
                        clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)
                        '------------------------------------------------------

                    End If

                End If
                ' Same three-way pattern as the 登録日 block, applied to 更新日. Rows whose 更新日 is NULL
                ' fail every comparison, so they drop out whenever either bound is given.
                If strKoshinbiST <> Nothing Or strKoshinbiEN <> Nothing Then
                    '更新日（開始と終了を設定した場合）
                    '------------------------------------------------------
                    '開始
                    '------------------------------------------------------
                    .Append(" AND " & vbCrLf)
                    If strKoshinbiST <> Nothing And strKoshinbiEN = Nothing Then
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinbiST) " & vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strKoshinbiST", strKoshinbiST)
                    End If
                    '------------------------------------------------------
                    '終了
                    '------------------------------------------------------
                    If strKoshinbiST = Nothing And strKoshinbiEN <> Nothing Then
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinbiEN) " & vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strKoshinbiEN", strKoshinbiEN)
                    End If
                    '------------------------------------------------------
                    '両方
                    '------------------------------------------------------
                    If strKoshinbiST <> Nothing And strKoshinbiEN <> Nothing Then
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinbiST) " & vbCrLf)
                        .Append("AND " & vbCrLf)
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinbiEN) " & vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strKoshinbiST", strKoshinbiST)
                        clsParam.AttachParameter(ArySearch, "@strKoshinbiEN", strKoshinbiEN)

                    End If

                End If
                '------------------------------------------------------

                If strTorokuUser <> Nothing Then
                    ' The user filters are partial matches like the name filter, and a blank value
                    ' adds no condition.
                    .Append(" AND " & vbCrLf)
                    .Append("	登録ユーザ like @strTorokuUser  " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strTorokuUser", "%" & strTorokuUser & "%")
                End If
                If strKoshinUser <> Nothing Then
                    .Append(" AND " & vbCrLf)
                    .Append("	更新ユーザ like @strKoshinUser  " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strKoshinUser", "%" & strKoshinUser & "%")
                End If

                ' ORDER BY is appended after all optional conditions so it stays the final clause
                ' whichever filters were written.
                .Append("   ORDER BY       " & vbCrLf)

                .Append("            位置    " & vbCrLf)
            End With


            Return sql.ToString
        End Function

        ''' <summary>
        ''' ユーザーデータ読込処理
        ''' </summary>
        ''' <param name="Meisyo">対象の名称</param>
        ''' <returns>取得データ</returns>
        Function SelectUserData(ByVal Meisyo As String) As entityMast

            ' Binds the name for an exact match, because CreateUserDataSQL compares 名称 with =
            ' rather than LIKE.
            Dim prmSyain As IDataParameter = Helper.CreateHasSettedParameter("@Meisyo", Meisyo)

            Dim ds As DataSet = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), CommandType.Text, CreateUserDataSQL(), prmSyain)
            If IsNothing(ds) OrElse
                IsNothing(ds.Tables(0)) OrElse ds.Tables(0).Rows.Count = 0 Then
                Return Nothing
            End If

            ' Only the first row is mapped. If several rows share the name, which one is returned
            ' is up to the database, since the query has no ORDER BY.
            Return ConvertDataSetToEntity(ds.Tables(0))

        End Function

        ''' <summary>
        ''' ユーザーデータ読込処理
        ''' </summary>
        ''' <returns>取得データ用SQL</returns>
        Private Function CreateUserDataSQL() As String
            Dim sql As New Text.StringBuilder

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
                .Append("	dbo.表紙登録_見積種類 " & vbCrLf)
                .Append("Where " & vbCrLf)
                .Append("	名称 = @Meisyo " & vbCrLf)
            End With

            Return sql.ToString
        End Function

        ''' <summary>
        ''' データセットに取得したデータをエンティティに設定する
        ''' </summary>
        ''' <param name="dt">取得したデータが格納されたデータテーブル</param>
        ''' <returns>ユーザーデータが設定されたエンティティ</returns>
        Private Function ConvertDataSetToEntity(ByVal dt As DataTable) As entityMast

            ' Reads Rows(0) directly, so the caller must already have checked that the table has
            ' rows, as SelectUserData does.
            Dim entity As New entityMast
            Dim row As DataRow = dt.Rows(0)

            With entity
                ' ConvNullToString turns DBNull into "", so these string properties are never left
                ' as DBNull.
                .No = Converter.ConvNullToString(row("No"), "")
                .Ichi = Converter.ConvNullToString(row("位置"), "") '位置
                .Meisyo = Converter.ConvNullToString(row("名称"), "") '名称
                ' A NULL date leaves the property at whatever the new entityMast holds. Otherwise
                ' the value is formatted as yyyy/MM/dd, with Date.MinValue passed to the converter
                ' as its fallback.
                If Not IsDBNull(row("登録日")) Then '登録日
                    .TorokuBi = Converter.ConvDateToString(row("登録日"), "yyyy/MM/dd", Date.MinValue)
                End If
                If Not IsDBNull(row("更新日")) Then '更新日
                    .KoshinBi = Converter.ConvDateToString(row("更新日"), "yyyy/MM/dd", Date.MinValue)
                End If
                ' NULL counts as not deleted (0). A value whose text is "False" also gives 0. Any
                ' other value, "True" included, gives 1, so an unexpected value is treated as
                ' deleted.
                If IsDBNull(row("削除フラグ")) Then
                    .DelFlg = 0
                Else
                    Select Case row("削除フラグ") '削除フラグ
                        Case "False"
                            .DelFlg = 0
                        Case "True"
                            .DelFlg = 1
                        Case Else
                            .DelFlg = 1
                    End Select
                End If
                .TorokuUser = Converter.ConvNullToString(row("登録ユーザ"), "") '登録ユーザ
                .KoshinUser = Converter.ConvNullToString(row("更新ユーザ"), "") '更新ユーザ
            End With

            Return entity
        End Function

        ''' <summary>
        ''' Insert処理
        ''' </summary>
        ''' <param name="entity">対象のエンティティ</param>
        ''' <returns>Influenced Row Count</returns>
        Public Function Insert(ByVal entity As entityMast) As Integer

            ' Callers see either the affected row count or an exception, because the failure path
            ' rethrows instead of returning this initial 0.
            Dim rtn As Integer = 0

            Dim cn As IDbConnection = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
            Dim tran As IDbTransaction = Nothing

            Try
                cn.Open()
                ' One connection and transaction cover the single INSERT. The actual work lives in
                ' the transaction overload, so a caller can also run it inside a larger
                ' transaction of its own.
                tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

                '登録
                rtn = Insert(tran, entity)

                tran.Commit()

            Catch ex As Exception
                ' tran is still Nothing if Open or BeginTransaction failed, so rollback is tried
                ' only once a transaction exists. Throw rethrows the original exception with its
                ' stack.
                If Not IsNothing(tran) Then tran.Rollback()
                Throw
            Finally
                '後始末
                If Not IsNothing(tran) Then tran.Dispose()
                ' The transaction is disposed before the connection it belongs to, and both run on
                ' the success and failure paths alike.
                If Not IsNothing(cn) Then cn.Dispose()
            End Try

            '結果を返す
            Return rtn
        End Function

        ''' <summary>
        ''' Insert処理
        ''' </summary>
        ''' <param name="tran">トランザクション</param>
        ''' <param name="entity">対象のエンティティ</param>
        ''' <returns>Influenced Row Count</returns>
        Function Insert(ByVal tran As IDbTransaction, ByVal entity As entityMast) As Integer
            ' NO is not in the column list, so this method does not set it. A KoshinBi equal to
            ' Date.MinValue is sent as DBNull, storing NULL in 更新日 rather than the minimum date.
            ' The command runs inside the caller's transaction and does not commit.
            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateInsertSQL(), _
                                          Helper.CreateHasSettedParameter("Ichi", entity.Ichi), _
                                          Helper.CreateHasSettedParameter("Name", entity.Meisyo), _
                                          Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg), _
                                          Helper.CreateHasSettedParameter("TorokuBi", entity.TorokuBi), _
                                          If(entity.KoshinBi = Date.MinValue, Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value), Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)), _
                                          Helper.CreateHasSettedParameter("TorokuUser", entity.TorokuUser), _
                                          Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser))
        End Function

        ''' <summary>
        ''' Insert用SQL作成
        ''' </summary>
        ''' <returns>Insert用SQL</returns>
        Private Function CreateInsertSQL() As String
            Dim sql As New Text.StringBuilder

            With sql
                ' The seven placeholders must keep the names of the parameters created in the
                ' transaction overload of Insert, and the column list and VALUES list correspond
                ' position by position.
                .Append("INSERT INTO 表紙登録_見積種類 " & vbCrLf)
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

        ''' <summary>
        ''' Delete処理
        ''' </summary>
        ''' <param name="tran">トランザクション</param>
        ''' <param name="entity">対象のエンティティ</param>
        ''' <returns>Influenced Row Count</returns>
        Function Delete(ByVal tran As IDbTransaction, ByVal entity As entityMast) As Integer
            ' Only entity.No is read; rows whose NO equals it are removed. Nothing here commits,
            ' so the owner of tran decides whether the deletion stands.
            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL(), _
                                          Helper.CreateHasSettedParameter("@No", entity.No))
        End Function

        ''' <summary>
        ''' Delete用SQL作成
        ''' </summary>
        ''' <returns>Delete用SQL</returns>
        Private Function CreateDeleteSQL() As String
            Dim sql As New Text.StringBuilder

            With sql
                .Append("DELETE FROM 表紙登録_見積種類 " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	NO = @No " & vbCrLf)
            End With

            Return sql.ToString
        End Function

        ''' <summary>
        ''' Delete処理２
        ''' </summary>
        ''' <param name="tran">トランザクション</param>
        ''' <param name="entity">対象のエンティティ</param>
        ''' <returns>Influenced Row Count</returns>
        Function Delete2(ByVal tran As IDbTransaction, ByVal entity As entityMast) As Integer
            ' Deletes by 位置 instead of NO, so every row sharing entity.Ichi is removed and the
            ' returned count can exceed 1.
            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL2(), _
                                          Helper.CreateHasSettedParameter("@Ichi", entity.Ichi))

        End Function

        ''' <summary>
        ''' Delete用SQL作成2
        ''' </summary>
        ''' <returns>Delete用SQL</returns>
        Private Function CreateDeleteSQL2() As String
            Dim sql As New Text.StringBuilder

            With sql
                .Append("DELETE FROM 表紙登録_見積種類 " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	位置 = @Ichi " & vbCrLf)
            End With


            Return sql.ToString
        End Function

        ''' <summary>
        ''' Update処理
        ''' </summary>
        ''' <param name="entity">対象のエンティティ</param>
        ''' <returns>Influenced Row Count</returns>
        Public Function Update(ByVal entity As entityMast) As Integer

            ' Wraps the transaction form of Update in its own connection and ReadCommitted
            ' transaction. It commits on success and rolls back and rethrows on failure, in the
            ' same way as Insert.
            Dim rtn As Integer = 0

            Dim cn As IDbConnection = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
            Dim tran As IDbTransaction = Nothing

            Try
                cn.Open()
                tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)
                '更新
                rtn = Update(tran, entity)

                tran.Commit()

            Catch ex As Exception
                If Not IsNothing(tran) Then tran.Rollback()
                Throw
            Finally
                '後始末
                If Not IsNothing(tran) Then tran.Dispose()
                If Not IsNothing(cn) Then cn.Dispose()
            End Try

            '結果を返す
            Return rtn
        End Function

        ''' <summary>
        ''' Update処理
        ''' </summary>
        ''' <param name="tran">トランザクション</param>
        ''' <param name="entity">対象のエンティティ</param>
        ''' <returns>Influenced Row Count</returns>
        Function Update(ByVal tran As IDbTransaction, ByVal entity As entityMast) As Integer
            ' Rows are matched by NO, and 登録日 and 登録ユーザ are not in the SET list, so they keep
            ' their stored values. A Date.MinValue KoshinBi becomes DBNull as in Insert, which
            ' clears 更新日. A return of 0 means no row had that NO.
            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL(), _
                                          Helper.CreateHasSettedParameter("No", entity.No), _
                                          Helper.CreateHasSettedParameter("Ichi", entity.Ichi), _
                                          Helper.CreateHasSettedParameter("Name", entity.Meisyo), _
                                          Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg), _
                                          If(entity.KoshinBi = Date.MinValue, _
                                             Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value), _
                                             Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)), _
                                          Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser))
        End Function

        ''' <summary>
        ''' Update用SQL作成
        ''' </summary>
        ''' <returns>Update用SQL</returns>
        Private Function CreateUpdateSQL() As String
            Dim sql As New Text.StringBuilder

            With sql
                ' Only the columns listed in SET change. The WHERE on NO limits the change to rows
                ' carrying entity.No.
                .Append("UPDATE 表紙登録_見積種類           " & vbCrLf)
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

        ''' <summary>
        ''' 重複データチェック確認用抽出
        ''' </summary>
        ''' <param name="No">対象の№</param>
        ''' <returns>該当するNO</returns>
        Function GetName(ByVal No As String) As String

            ' Returns NO rather than 名称: ExecuteScalar yields the first column of the first row.
            ' When no row has that NO, the Nothing result becomes "", so a non-empty return means
            ' the NO already exists.
            Dim prm As IDataParameter = Helper.CreateHasSettedParameter("@No", No)
            Dim strNo As String = Converter.ConvNullToString( _
                                    Helper.ExecuteScalar(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), CommandType.Text, CreateGetNameSQL(), prm), "")

            Return strNo
        End Function

        ''' <summary>
        ''' 重複データチェック確認用抽出SQL
        ''' </summary>
        ''' <returns>取得データ用SQL</returns>
        Private Function CreateGetNameSQL() As String
            Dim sql As New Text.StringBuilder

            With sql
                .Append("SELECT NO FROM 表紙登録_見積種類 " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	NO = @No " & vbCrLf)
            End With

            Return sql.ToString
        End Function

#End Region

    End Class

End Namespace
