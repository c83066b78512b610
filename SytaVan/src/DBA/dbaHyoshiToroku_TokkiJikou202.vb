' Reads and writes rows of the table 表紙登録_特記事项202 through the inherited Helper, and returns each
' result as a DataTable, an Entity.entityMast, a count or a string. Every SQL text is built by a
' private Create…SQL function paired with the public method that runs it, and values always travel
' as parameters rather than being concatenated into the SQL. SelectListData2 is the one query with
' optional filters: its SQL builder also fills an ArrayList of parameters that the caller converts
' afterwards, so the build must come before the conversion. Insert and Update each have a wrapper
' that opens its own connection and ReadCommitted transaction, and an overload that runs inside a
' transaction the caller supplies. Delete and Delete2 exist only in the transaction form, so the
' caller owns opening, committing and disposing.
Imports System.Text
Imports MelleRa.DBA
Imports EvmeFen
Imports SytaVan.Entity

Namespace DBA

    ''' <summary>
    ''' Class_名     :   dbaHyoshiToroku_TokkiJikou202
    ''' 
    ''' Module_ID    :   vbxxx-xxx-xxxx 
    ''' Module_名    :   dbaHyoshiToroku_TokkiJikou202
    ''' 
    ''' Version      :   1.0.0
    ''' 
    ''' Create_Day   :   2013/04/08
    ''' 
    ''' </summary>
    ''' <remarks></remarks>
    Public Class dbaHyoshiToroku_TokkiJikou202
        Inherits DataAccessBase
        ''' <summary>
        ''' Mixed_SelectListData　呼出し元(Form)
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function SelectListData() As DataTable
            ' The query has no WHERE clause, so rows with either 削除フラグ value come back, ordered by
            ' 位置.
            Dim ds As DataSet
            ds = Helper.ExecuteDataset(Helper.GetConnection, CommandType.Text, CreateListDataSQL)

            ' A query that matches no rows returns Nothing rather than an empty table, so callers
            ' must test for Nothing before reading rows.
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
        ''' Mixed_SelectListData　(SQL作成)
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CreateListDataSQL() As String
            ' Pure string building with no parameters; the result is the same text on every call.
            Dim strSQL As New StringBuilder
            With strSQL
                .Append("Select " & vbCrLf)
                .Append("	*    " & vbCrLf)
                .Append("From " & vbCrLf)
                .Append("	表紙登録_特記事項202 " & vbCrLf)
                .Append("Order By " & vbCrLf)
                .Append("	位置 " & vbCrLf)
            End With
            Return strSQL.ToString
        End Function
        ''' <summary>
        ''' Mixed_SelectListData　呼出し元(Form)
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function SelectListData2(ByVal strName As String, _
                                        ByVal bolDelFlg As Boolean, _
                                        ByVal strTorokubiST As String, _
                                        ByVal strTorokubiEN As String, _
                                        ByVal strKoshinbiST As String, _
                                        ByVal strKoshinbiEN As String, _
                                        ByVal strTorokuUser As String, _
                                        ByVal strKoshinUser As String) As DataTable
            Dim ds As DataSet
            ' ArySearch starts empty and gains one entry for each filter that CreateListDataSQL2
            ' actually adds, so its length varies from call to call.
            Dim ArySearch As New ArrayList
            Dim prmSearch As System.Data.IDataParameter() = New System.Data.IDataParameter(0) {}
            ' The same ParamController instance is used to attach entries while the SQL is built
            ' and to convert them afterwards.
            Dim clsParam As New MelleRa.ParamController


            Dim strSqlSelect As String
            ' Building the SQL is what fills ArySearch and clsParam as a side effect, so this call
            ' must run before ConvArrayToParam.
            strSqlSelect = CreateListDataSQL2(strName, _
                                              bolDelFlg, _
                                              strTorokubiST, _
                                              strTorokubiEN, _
                                              strKoshinbiST, _
                                              strKoshinbiEN, _
                                              strTorokuUser, _
                                              strKoshinUser, _
                                              ArySearch, _
                                              clsParam)
            ' prmSearch is declared with one slot above; the ConvArrayToParam call is what
            ' supplies the array that is passed to ExecuteDataset below.
            clsParam.ConvArrayToParam(ArySearch, prmSearch)

            ds = Helper.ExecuteDataset(Helper.GetConnection, CommandType.Text, strSqlSelect, prmSearch)

            ' As in SelectListData, zero matching rows gives Nothing and not an empty DataTable.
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
        ''' Mixed_SelectListData　(SQL作成)
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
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
            ' Every optional filter appends " AND " plus one condition, and it attaches its
            ' parameter in the same branch, so the SQL placeholders and ArySearch always match.
            ' For example, strName "ab", bolDelFlg False and every other argument empty give WHERE
            ' (NO <> '') AND 名称 like @strName AND (削除フラグ = @bolDelFlg), with ArySearch holding
            ' "%ab%" and False.
            Dim strSQL As New StringBuilder
            With strSQL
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
                .Append("	表紙登録_特記事項202 " & vbCrLf)
                .Append("Where " & vbCrLf)
                ' This always-present first predicate lets each following condition begin with
                ' AND, whichever filters are used.
                .Append("   (NO <> '')          " & vbCrLf)
                'Where条件「名称」
                If strName <> Nothing Then
                    .Append(" AND " & vbCrLf)
                    .Append("	名称 like @strName  " & vbCrLf)
                    ' The value is wrapped in % on both sides, so it matches anywhere in 名称: "ab"
                    ' becomes "%ab%".
                    clsParam.AttachParameter(ArySearch, "@strName", "%" & strName & "%")
                End If
                ' The delete flag is not optional: every call returns only rows whose 削除フラグ equals
                ' bolDelFlg.
                .Append(" AND " & vbCrLf)
                .Append("  (削除フラグ = @bolDelFlg) " & vbCrLf)
                clsParam.AttachParameter(ArySearch, "@bolDelFlg", bolDelFlg)
                'Where条件「登録日」
                If strTorokubiST <> Nothing Or strTorokubiEN <> Nothing Then
                    .Append(" AND " & vbCrLf)
                    If strTorokubiST <> Nothing And strTorokubiEN = Nothing Then
                        ' CONVERT style 111 turns the datetime into yyyy/mm/dd text, so this is a
                        ' string comparison. The parameters must use the same zero-padded
                        ' yyyy/MM/dd form for the ordering to hold.
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) " & vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)
                    End If
                    If strTorokubiST = Nothing And strTorokubiEN <> Nothing Then
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) " & vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)
                    End If
                    ' With both bounds the range is inclusive at each end, because the comparisons
                    ' are >= and <= on the day text. Any time of day is already cut off by the
                    ' conversion.
                    If strTorokubiST <> Nothing And strTorokubiEN <> Nothing Then
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) " & vbCrLf)
                        .Append("AND " & vbCrLf)
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) " & vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)
                        clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)
                    End If
                End If
                'Where条件「更新日」
                If strKoshinbiST <> Nothing Or strKoshinbiEN <> Nothing Then
                    .Append(" AND " & vbCrLf)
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
                'Where条件「登録ユーザ」
                If strTorokuUser <> Nothing Then
                    .Append(" AND " & vbCrLf)
                    .Append("	登録ユーザ like @strTorokuUser  " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strTorokuUser", "%" & strTorokuUser & "%")
                End If
                'Where条件「更新ユーザ」
                If strKoshinUser <> Nothing Then
                    .Append(" AND " & vbCrLf)
                    .Append("	更新ユーザ like @strKoshinUser  " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strKoshinUser", "%" & strKoshinUser & "%")
                End If
                ' ORDER BY comes after all the optional filters, so it stays the last clause
                ' however many filters were added.
                .Append("   ORDER BY       " & vbCrLf)
                .Append("            位置    " & vbCrLf)
            End With

            Return strSQL.ToString
        End Function
        ''' <summary>
        ''' SelectUserData　呼出し元(Form)
        ''' </summary>
        ''' <param name="Meisyo"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function SelectUserData(ByVal Meisyo As String) As Entity.entityMast
            Dim ds As DataSet

            ' Exact match on 名称 through the @Meisyo parameter. Several rows may share a 名称, but
            ' only the first row is converted below.
            ds = Helper.ExecuteDataset(Helper.GetConnection _
                                   , CommandType.Text _
                                   , CreateUserDataSQL _
                                   , Helper.CreateHasSettedParameter("@Meisyo", Meisyo))
            ' No match gives Nothing, which callers can treat as "名称 not registered".
            If Not IsNothing(ds) Then
                If Not IsNothing(ds.Tables(0)) Then
                    If ds.Tables(0).Rows.Count <> 0 Then
                        Return ConvertDataSetToEntity(ds.Tables(0))
                    End If
                End If
            End If
            Return Nothing
        End Function
        ''' <summary>
        ''' 名称検索用SQL作成
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CreateUserDataSQL() As String
            ' Same column list as CreateListDataSQL2, with the table qualified by dbo and no
            ' filter on 削除フラグ, so deleted rows are also found.
            Dim strSQL As New StringBuilder
            With strSQL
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
                .Append("	dbo.表紙登録_特記事項202 " & vbCrLf)
                .Append("Where " & vbCrLf)
                .Append("	名称 = @Meisyo " & vbCrLf)
            End With

            Return strSQL.ToString
        End Function
        ''' <summary>
        ''' Entity変換
        ''' </summary>
        ''' <param name="dt"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function ConvertDataSetToEntity(ByVal dt As DataTable) As Entity.entityMast
            ' Maps only dt.Rows(0). The caller has already checked that the row count is not zero,
            ' which this function relies on, since an empty table would fail at Rows(0).
            Dim ret As New Entity.entityMast
            Dim row As DataRow

            With ret
                row = dt.Rows(0)
                'ID 
                .No = Converter.ConvNullToString(row.Item("No"), String.Empty)
                '位置
                .Ichi = Converter.ConvNullToString(row.Item("位置"), String.Empty)
                '名称
                .Meisyo = Converter.ConvNullToString(row.Item("名称"), String.Empty)
                '登録日
                If Not IsDBNull(row.Item("登録日")) Then
                    ' When 登録日 is DBNull this assignment is skipped and TorokuBi keeps the
                    ' entity's default. Otherwise the value formatted with yyyy/MM/dd by
                    ' Converter.ConvDateToString is cast back to Date.
                    ret.TorokuBi = CType(Converter.ConvDateToString _
                                    (row.Item("登録日"), "yyyy/MM/dd", DateTime.MinValue), Date)
                End If
                '更新日
                If Not IsDBNull(row.Item("更新日")) Then
                    ' Same handling for 更新日. An unset KoshinBi later matters to Insert and Update,
                    ' which send DBNull when KoshinBi equals DateTime.MinValue.
                    ret.KoshinBi = CType(Converter.ConvDateToString _
                                    (row.Item("更新日"), "yyyy/MM/dd", DateTime.MinValue), Date)
                End If
                '削除フラグ 
                If IsDBNull(row.Item("削除フラグ")) Then
                    ' A DBNull flag is read as 0 (not deleted).
                    ret.DelFlg = 0
                Else
                    ' Only a value matching "False" gives 0. "True" and any other non-null value
                    ' give 1.
                    Select Case row.Item("削除フラグ")
                        Case "False"
                            ret.DelFlg = 0
                        Case "True"
                            ret.DelFlg = 1
                        Case Else
                            ret.DelFlg = 1
                    End Select
                End If

                '登録ユーザー 
                .TorokuUser = Converter.ConvNullToString(row.Item("登録ユーザ"), String.Empty)
                '更新ユーザー 
                .KoshinUser = Converter.ConvNullToString(row.Item("更新ユーザ"), String.Empty)
            End With
            Return ret
        End Function
        ''' <summary>
        ''' Insertトランザクション　呼出し元(Form)
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function Insert(entity As Entity.entityMast) As Integer
            ' ret stays 0 if the inner Insert never completes, but in that case the exception is
            ' rethrown, so 0 is never returned for a failure.
            Dim ret As Integer = 0
            Dim con As IDbConnection = Helper.GetConnection

            Dim tran As IDbTransaction = Nothing

            Try
                con.Open()
                ' tran is assigned only after Open succeeds, so if Open or BeginTransaction
                ' throws, tran is still Nothing and the Catch skips Rollback.
                tran = con.BeginTransaction(IsolationLevel.ReadCommitted)

                ret = Me.Insert(tran, entity)

                ' Commit runs only if the inner Insert returned without throwing.
                tran.Commit()

            Catch ex As Exception
                If Not IsNothing(tran) Then
                    tran.Rollback()
                End If
                ' A bare Throw rethrows the original exception with its stack after the rollback.
                Throw
            Finally
                ' Finally runs on both paths and disposes the transaction and then the connection,
                ' so the wrapper never leaks them.
                If Not IsNothing(tran) Then
                    tran.Dispose()
                End If

                If Not IsNothing(con) Then con.Dispose()
            End Try
            ' Returns whatever the transactional Insert overload returned from
            ' Helper.ExecuteNonQuery.
            Return ret
        End Function
        ''' <summary>
        ''' Insert　Trans呼出し元(Insert_Trans)
        ''' </summary>
        ''' <param name="tran"></param>
        ''' <param name="entity"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function Insert(ByVal tran As System.Data.IDbTransaction _
                                            , ByVal entity As Entity.entityMast) As Integer
            ' NO is not supplied, so the insert leaves that column to the database. A KoshinBi
            ' equal to DateTime.MinValue is sent as DBNull, so a new row can have no 更新日. TorokuBi
            ' is passed as is, with no such check.
            Return Helper.ExecuteNonQuery(tran _
                , CommandType.Text _
                , CreateInsertSQL _
                , Helper.CreateHasSettedParameter("Ichi", entity.Ichi) _
                , Helper.CreateHasSettedParameter("Name", entity.Meisyo) _
                , Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg) _
                , Helper.CreateHasSettedParameter("TorokuBi", entity.TorokuBi) _
                , If(entity.KoshinBi = DateTime.MinValue, Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value), Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)) _
                , Helper.CreateHasSettedParameter("TorokuUser", entity.TorokuUser) _
                , Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser) _
                )
        End Function
        ''' <summary>
        ''' Insert用SQL作成　Insertカラム(Insert_SQL)
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CreateInsertSQL() As String
            Dim strSQL As New StringBuilder
            With strSQL
                ' The column list and the VALUES list must stay in the same order: 位置, 名称, 削除フラグ,
                ' 登録日, 更新日, 登録ユーザ, 更新ユーザ.
                .Append("INSERT INTO 表紙登録_特記事項202 " & vbCrLf)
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
            Return strSQL.ToString
        End Function
        ''' <summary>
        ''' Delete　呼出し元(Form)
        ''' </summary>
        ''' <param name="entity"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function Delete(ByVal tran As System.Data.IDbTransaction, ByVal entity As Entity.entityMast) As Integer
            ' Removes the row whose NO equals entity.No. The caller must pass an open transaction
            ' and commit it, because no wrapper overload exists for Delete.
            Return Helper.ExecuteNonQuery(tran _
                                        , CommandType.Text _
                                        , CreateDeleteSQL _
                                        , Helper.CreateHasSettedParameter("@No", entity.No))
        End Function
        Private Function CreateDeleteSQL() As String
            Dim strSQL As New StringBuilder
            With strSQL
                ' This is a physical DELETE; it does not set 削除フラグ.
                .Append("DELETE FROM 表紙登録_特記事項202 " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	NO = @No " & vbCrLf)
            End With
            Return strSQL.ToString
        End Function
        Public Function Delete2(ByVal tran As System.Data.IDbTransaction, ByVal entity As Entity.entityMast) As Integer
            ' Deletes every row whose 位置 equals entity.Ichi, which can be more than one row,
            ' inside the caller's transaction.
            Return Helper.ExecuteNonQuery(tran _
                                        , CommandType.Text _
                                        , CreateDeleteSQL2() _
                                        , Helper.CreateHasSettedParameter("@Ichi", entity.Ichi))
        End Function
        Private Function CreateDeleteSQL2() As String
            Dim strSQL As New StringBuilder
            With strSQL
                .Append("DELETE FROM 表紙登録_特記事項202 " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	位置 = @Ichi " & vbCrLf)
            End With
            Return strSQL.ToString
        End Function
        ''' <summary>
        ''' Update_Trans  呼出し元(Update)
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function Update(entity As Entity.entityMast) As Integer
            ' Same connection and transaction pattern as the Insert wrapper: commit on success,
            ' roll back and rethrow on failure, and always dispose.
            Dim ret As Integer = 0
            Dim con As IDbConnection = Helper.GetConnection

            Dim tran As IDbTransaction = Nothing

            Try
                con.Open()
                tran = con.BeginTransaction(IsolationLevel.ReadCommitted)

                ' Calls the transactional overload, whose result becomes the return value once
                ' Commit succeeds.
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

                If Not IsNothing(con) Then con.Dispose()
            End Try
            Return ret
        End Function
        ''' <summary>
        ''' Update　Trans呼出し元(Update_Trans)
        ''' </summary>
        ''' <param name="tran">tran</param>
        ''' <param name="entity">entity</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function Update(ByVal tran As System.Data.IDbTransaction _
                              , ByVal entity As Entity.entityMast) As Integer

            ' 登録日 and 登録ユーザ are not parameters here, so an update never changes who or when a row
            ' was first registered. KoshinBi follows the same DateTime.MinValue to DBNull rule as
            ' Insert.
            Return Helper.ExecuteNonQuery(tran _
                , CommandType.Text _
                , CreateUpdateSQL _
                , Helper.CreateHasSettedParameter("No", entity.No) _
                , Helper.CreateHasSettedParameter("Ichi", entity.Ichi) _
                , Helper.CreateHasSettedParameter("Name", entity.Meisyo) _
                , Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg) _
                , If(entity.KoshinBi = DateTime.MinValue, Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value), Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)) _
                , Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser) _
                )
        End Function
        ''' <summary>
        ''' Update用SQL作成　Updateカラム
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CreateUpdateSQL() As String
            ' The WHERE on NO limits the update to the row with that key. If no row has that NO,
            ' nothing changes.
            Dim strSQL As New StringBuilder()
            With strSQL
                .Append("UPDATE 表紙登録_特記事項202           " & vbCrLf)
                .Append("SET " & vbCrLf)
                .Append("	位置          = @Ichi,            " & vbCrLf)
                .Append("	名称          = @Name,          " & vbCrLf)
                .Append("	削除フラグ    = @DelFlg,        " & vbCrLf)
                .Append("	更新日        = @KoshinBi,      " & vbCrLf)
                .Append("	更新ユーザ    = @KoshinUser     " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	NO     = @No                   " & vbCrLf)
            End With
            Return strSQL.ToString
        End Function
        ''' <summary>
        ''' 特記事項202取得
        ''' </summary>
        ''' <param name="No"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetName(ByVal No As String) As String
            ' ExecuteScalar yields the first column of the first matching row, which here is NO
            ' itself. The result is therefore the given NO when the row exists, and "" when no row
            ' matches or the value is null, so a non-empty return signals that the key exists.
            Dim ret As String = _
                    Converter.ConvNullToString( _
                    Helper.ExecuteScalar(Helper.GetConnection _
                                   , CommandType.Text _
                                   , CreateGetNameSQL _
                                   , Helper.CreateHasSettedParameter("@No", No)) _
                               , String.Empty)
            Return ret
        End Function
        ''' <summary>
        ''' 特記事項202取得用SQL作成
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CreateGetNameSQL() As String
            Dim strSQL As New StringBuilder
            With strSQL
                ' Only NO is selected, so the query checks whether the key exists and does not
                ' read 名称.
                .Append("SELECT NO FROM 表紙登録_特記事項202 " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	NO = @No " & vbCrLf)
            End With

            Return strSQL.ToString
        End Function

    End Class

End Namespace
