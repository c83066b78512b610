Imports System.Text
Imports System.Data
Imports System.Data.Common
Imports MelleRa.DBA
Imports EvmeFen
Imports SytaVan.Entity

Namespace DBA

    ''' <summary>
    ''' 表紙登録_用途(DBA)
    ''' </summary>
    Public Class dbaHyoshiToroku_YouTo
        Inherits MelleRa.DBA.DataAccessBase


#Region "１.Select"

        ''' <summary>
        ''' 表紙登録_用途を取得します。
        ''' </summary>
        ''' <returns>DataTable</returns>
        Public Function SelectListData() As DataTable

            '-------------------------
            'SQL実行
            '-------------------------
            Dim ds As DataSet = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), _
                                                       CommandType.Text, _
                                                       CreateListDataSQL())
            '-------------------------
            '戻り値設定
            '-------------------------
            If IsNothing(ds) = False Then
                If IsNothing(ds.Tables(0)) = False Then
                    ' A result set with no rows is treated like no result and falls through to
                    ' Nothing, so callers must test for Nothing rather than for an empty table.
                    If ds.Tables(0).Rows.Count <> 0 Then
                        Return ds.Tables(0)
                    End If
                End If
            End If

            Return Nothing

        End Function

        ''' <summary>
        ''' 表紙登録_用途を取得するＳＱＬ文を構築します。
        ''' </summary>
        ''' <returns>String</returns>
        Private Function CreateListDataSQL() As String

            ' Returns every column of every row, deleted ones included because 削除フラグ is not
            ' filtered, sorted by 位置.
            Dim sql As New StringBuilder

            With sql
                .Append("Select " & vbCrLf)
                .Append("	*    " & vbCrLf)
                .Append("From " & vbCrLf)
                .Append("	表紙登録_用途 " & vbCrLf)
                .Append("Order By " & vbCrLf)
                .Append("	位置 " & vbCrLf)

            End With
            Return sql.ToString()

        End Function
#End Region


#Region "２.SelectCondition"

        ''' <summary>
        ''' 表紙登録_用途を取得します。
        ''' </summary>
        ''' <returns>DataTable</returns>
        Public Function SelectListData2(strName As String, _
                                        bolDelFlg As Boolean, _
                                        strTorokubiST As String, _
                                        strTorokubiEN As String, _
                                        strKoshinbiST As String, _
                                        strKoshinbiEN As String, _
                                        strTorokuUser As String, _
                                        strKoshinUser As String) As DataTable
            '-------------------------
            'SQL実行
            '-------------------------
            Dim ArySearch As New ArrayList                ' バインド変数配列
            ' CreateListDataSQL2 fills ArySearch through clsParam while it appends each
            ' placeholder, so the SQL must be built before ConvArrayToParam turns that list into
            ' paramArr. Reversing these steps would run the query with placeholders but no values.
            Dim clsParam As New MelleRa.ParamController           '--- SQL パラメタコントローラ
            Dim paramArr(0) As System.Data.IDataParameter

            Dim strSQL As String = CreateListDataSQL2(strName, bolDelFlg, _
                                                      strTorokubiST, strTorokubiEN, _
                                                      strKoshinbiST, strKoshinbiEN, _
                                                      strTorokuUser, strKoshinUser, _
                                                      ArySearch, clsParam)
            Call clsParam.ConvArrayToParam(ArySearch, paramArr)

            Dim ds As DataSet = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), _
                                                        CommandType.Text, _
                                                        strSQL, paramArr)
            '-------------------------
            '戻り値設定
            '-------------------------
            If IsNothing(ds) = False Then
                If IsNothing(ds.Tables(0)) = False Then
                    If ds.Tables(0).Rows.Count <> 0 Then
                        ' As in SelectListData, zero matching rows yields Nothing, not an empty
                        ' DataTable.
                        Return ds.Tables(0)
                    End If
                End If
            End If

            Return Nothing

        End Function

        ''' <summary>
        ''' 表紙登録_用途を取得するＳＱＬ文を構築します。
        ''' </summary>
        ''' <returns>String</returns>
        Private Function CreateListDataSQL2(strName As String, _
                                            bolDelFlg As Boolean, _
                                            strTorokubiST As String, _
                                            strTorokubiEN As String, _
                                            strKoshinbiST As String, _
                                            strKoshinbiEN As String, _
                                            strTorokuUser As String, _
                                            strKoshinUser As String, _
                                            ByRef ArySearch As ArrayList, _
                                            ByRef clsParam As MelleRa.ParamController) As String
            ' Builds a filtered SELECT in which each optional condition is appended with a leading
            ' AND and registered through AttachParameter in the same step, so the placeholders in
            ' the text and the entries in ArySearch always correspond.
            Dim sql As New StringBuilder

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
                .Append("	表紙登録_用途 " & vbCrLf)
                .Append("Where " & vbCrLf)
                ' A fixed first predicate after WHERE lets every later filter, optional or not,
                ' begin with AND without tracking whether it is the first one.
                .Append("   (NO <> '')          " & vbCrLf)

                ' In Visual Basic a String compared with Nothing treats Nothing as an empty
                ' string, so both Nothing and "" skip this filter; the same test gates every
                ' optional filter below.
                If (strName <> Nothing) Then
                    .Append(" AND " & vbCrLf)
                    .Append("	名称 like @strName  " & vbCrLf)

                    ' The value is wrapped in % on both sides, making it a contains match: strName
                    ' "ab" becomes "%ab%" and matches any 名称 that has ab anywhere in it.
                    Call clsParam.AttachParameter(ArySearch, "@strName", "%" & strName & "%")
                End If

                .Append(" AND " & vbCrLf)
                ' The delete flag is the only filter applied on every call: False lists rows whose
                ' 削除フラグ is false, True lists only flagged rows, and no call returns both kinds.
                .Append("  (削除フラグ = @bolDelFlg) " & vbCrLf)
                Call clsParam.AttachParameter(ArySearch, "@bolDelFlg", bolDelFlg)


                '登録日
                If strTorokubiST <> Nothing Or strTorokubiEN <> Nothing Then
                    ' The outer test has already added AND, so exactly one of the three mutually
                    ' exclusive branches below must supply the predicate: start only, end only, or
                    ' both as a range.
                    .Append(" AND " & vbCrLf)

                    If strTorokubiST <> Nothing And strTorokubiEN = Nothing Then
                        ' Style 111 renders 登録日 as a zero-padded year/month/day string with
                        ' slashes and no time, so the comparison is textual. The parameters must
                        ' use the same zero-padded slash form for text order to match date order.
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) " & vbCrLf)

                        Call clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)
                    End If

                    If strTorokubiST = Nothing And strTorokubiEN <> Nothing Then
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) " & vbCrLf)

                        Call clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)
                    End If

                    ' With both bounds given, the single-bound branches above were skipped, so
                    ' each parameter name is attached exactly once.
                    If strTorokubiST <> Nothing And strTorokubiEN <> Nothing Then
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) " & vbCrLf)
                        .Append("AND " & vbCrLf)
                        ' Because the time part is cut off, both bounds are inclusive for whole
                        ' days: a row registered late in the evening of the end day still
                        ' satisfies <= against that day's string.
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) " & vbCrLf)

                        Call clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)
                        Call clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)
                    End If

                End If

                '更新日
                If strKoshinbiST <> Nothing Or strKoshinbiEN <> Nothing Then
                    ' 更新日 uses the same three-way scheme as 登録日 with its own parameter names, so
                    ' both ranges can be active in one query.
                    .Append(" AND " & vbCrLf)

                    If strKoshinbiST <> Nothing And strKoshinbiEN = Nothing Then
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinbiST) " & vbCrLf)

                        Call clsParam.AttachParameter(ArySearch, "@strKoshinbiST", strKoshinbiST)
                    End If

                    If strKoshinbiST = Nothing And strKoshinbiEN <> Nothing Then
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinbiEN) " & vbCrLf)

                        Call clsParam.AttachParameter(ArySearch, "@strKoshinbiEN", strKoshinbiEN)
                    End If

                    If strKoshinbiST <> Nothing And strKoshinbiEN <> Nothing Then
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinbiST) " & vbCrLf)
                        .Append("AND " & vbCrLf)
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinbiEN) " & vbCrLf)

                        Call clsParam.AttachParameter(ArySearch, "@strKoshinbiST", strKoshinbiST)
                        Call clsParam.AttachParameter(ArySearch, "@strKoshinbiEN", strKoshinbiEN)
                    End If

                End If

                ' The user filters are contains matches on the stored user text, using the same %
                ' wrapping as the name filter.
                If (strTorokuUser <> Nothing) Then
                    .Append(" AND " & vbCrLf)
                    .Append("	登録ユーザ like @strTorokuUser  " & vbCrLf)

                    Call clsParam.AttachParameter(ArySearch, "@strTorokuUser", "%" & strTorokuUser & "%")
                End If

                If (strKoshinUser <> Nothing) Then
                    .Append(" AND " & vbCrLf)
                    .Append("	更新ユーザ like @strKoshinUser  " & vbCrLf)

                    Call clsParam.AttachParameter(ArySearch, "@strKoshinUser", "%" & strKoshinUser & "%")
                End If

                ' Rows come back sorted by 位置, the same order SelectListData uses.
                .Append("   ORDER BY       " & vbCrLf)
                .Append("            位置    " & vbCrLf)

            End With
            Return sql.ToString()

        End Function
#End Region

#Region "３.SelectData"

        ''' <summary>
        ''' 一件の表紙登録_用途を取得します。
        ''' </summary>
        ''' <returns>表紙登録_用途クラス</returns>
        Public Function SelectUserData(ByVal Meisyo As String) As entityMast

            ' Looks the row up by an exact 名称 match rather than by NO, binding the value to
            ' @Meisyo, the placeholder CreateUserDataSQL writes.
            Dim paramMeisyo As System.Data.IDataParameter = _
            MelleRa.DBA.Helper.CreateHasSettedParameter("@Meisyo", Meisyo)

            '-------------------------
            'SQL実行
            '-------------------------
            Dim ds As DataSet = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), _
                                                       CommandType.Text, _
                                                       CreateUserDataSQL(), _
                                                       New System.Data.IDataParameter() {paramMeisyo})
            '-------------------------
            '戻り値設定
            '-------------------------
            If IsNothing(ds) = False Then
                If IsNothing(ds.Tables(0)) = False Then
                    If ds.Tables(0).Rows.Count <> 0 Then
                        ' Only the first row is converted, so if several rows share the same 名称
                        ' the rest are ignored.
                        Return ConvertDataSetToEntity(ds.Tables(0))
                    End If
                End If
            End If

            Return Nothing

        End Function

        ''' <summary>
        '''１件の表紙登録_用途を取得するＳＱＬ文を構築します。
        ''' </summary>
        ''' <returns>String</returns>
        Private Function CreateUserDataSQL() As String

            ' Selects the same eight columns as CreateListDataSQL2, which ConvertDataSetToEntity
            ' then reads by name.
            Dim sql As New StringBuilder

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
                .Append("	dbo.表紙登録_用途 " & vbCrLf)
                .Append("Where " & vbCrLf)
                .Append("	名称 = @Meisyo " & vbCrLf)

            End With
            Return sql.ToString()

        End Function

        ''' <summary>
        ''' DataSetをEntity(表紙登録_用途クラス)に変換します。
        ''' </summary>
        ''' <param name="dt">DataTable</param>
        ''' <returns>表紙登録_用途クラス</returns>
        Private Function ConvertDataSetToEntity(ByVal dt As DataTable) As entityMast

            ' Maps the first row of dt onto a new entityMast. The caller must ensure dt has at
            ' least one row, because Rows(0) is read unconditionally.
            Dim entity As New entityMast
            Dim dr As DataRow

            With entity
                dr = dt.Rows(0)
                ' The column is requested as "No" while the query selects NO; DataTable column
                ' lookup falls back to a case-insensitive match when no exact name exists, which
                ' lets this resolve.
                .No = Converter.ConvNullToString(dr.Item("No"), String.Empty)
                .Ichi = Converter.ConvNullToString(dr.Item("位置"), String.Empty)
                .Meisyo = Converter.ConvNullToString(dr.Item("名称"), String.Empty)

                ' A non-null date is formatted as yyyy/MM/dd and parsed back with CDate, which
                ' drops the time of day, so a stored afternoon timestamp becomes midnight of the
                ' same day. CStr(Date.MinValue) is the converter's fallback text, and a null
                ' column leaves TorokuBi at the entity's default.
                If Not (Information.IsDBNull(dr.Item("登録日"))) Then
                    .TorokuBi = CDate(Converter.ConvDateToString(CDate(dr.Item("登録日")), "yyyy/MM/dd", _
                              CStr(Date.MinValue)))
                End If

                If Not (Information.IsDBNull(dr.Item("更新日"))) Then
                    .KoshinBi = CDate(Converter.ConvDateToString(CDate(dr.Item("更新日")), "yyyy/MM/dd", _
                              CStr(Date.MinValue)))
                End If

                ' 削除フラグ becomes an integer: null and "False" give 0, while "True" and any other
                ' value give 1, so an unexpected value is read as deleted.
                If Information.IsDBNull(dr.Item("削除フラグ")) Then
                    .DelFlg = 0
                Else
                    Select Case dr.Item("削除フラグ")
                        Case "False" : .DelFlg = 0
                        Case "True" : .DelFlg = 1
                        Case Else
                            .DelFlg = 1
                    End Select
                End If

                .TorokuUser = Converter.ConvNullToString(dr.Item("登録ユーザ"), String.Empty)
                .KoshinUser = Converter.ConvNullToString(dr.Item("更新ユーザ"), String.Empty)

            End With
            Return entity
        End Function

#End Region

#Region "４.Insert"

        ''' <summary>
        ''' １件の表紙登録_用途をデータベースに登録します。
        ''' </summary>
        ''' <param name="entity">表紙登録_用途クラス</param>
        Public Function Insert(ByVal entity As entityMast) As Integer

            '-------------------------
            '初期設定
            '-------------------------
            Dim retVal As Integer = 0
            ' Opens its own connection and ReadCommitted transaction so this single insert commits
            ' or rolls back on its own; callers already holding a transaction use the overload
            ' that takes one.
            Dim con As IDbConnection = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
            Dim tran As IDbTransaction = Nothing

            Try

                con.Open()
                tran = con.BeginTransaction(IsolationLevel.ReadCommitted)

                ' Delegating to the transactional overload makes both entry points run the same
                ' SQL with the same parameters.
                retVal = Insert(tran, entity)


                tran.Commit()

            Catch ex As Exception
                ' tran is still Nothing if Open or BeginTransaction threw, so a rollback is
                ' attempted only once a transaction exists. The bare Throw rethrows the original
                ' exception with its stack trace intact.
                If IsNothing(tran) = False Then
                    tran.Rollback()
                End If
                Throw
            Finally
                ' Finally disposes the transaction and then the connection on both success and
                ' failure, so the connection is released after every call.
                If IsNothing(tran) = False Then
                    tran.Dispose()
                End If
                If IsNothing(con) = False Then
                    con.Dispose()
                End If
            End Try

            '-------------------------
            '戻り値設定
            '-------------------------
            Return retVal

        End Function
        ''' <summary>
        ''' １件の表紙登録_用途をデータベースに登録します。
        ''' </summary>
        ''' <param name="tran">IDbTransaction</param>
        ''' <param name="entity">表紙登録_用途クラス</param>
        Public Function Insert(ByVal tran As IDbTransaction, ByVal entity As entityMast) As Integer

            ' Visual Basic array bounds are inclusive, so paramter(6) holds seven parameters, one
            ' for each placeholder in CreateInsertSQL.
            Dim paramter(6) As IDataParameter

            With entity
                paramter(0) = MelleRa.DBA.Helper.CreateHasSettedParameter("Ichi", .Ichi)
                paramter(1) = MelleRa.DBA.Helper.CreateHasSettedParameter("Name", .Meisyo)
                paramter(2) = MelleRa.DBA.Helper.CreateHasSettedParameter("DelFlg", .DelFlg)
                paramter(3) = MelleRa.DBA.Helper.CreateHasSettedParameter("TorokuBi", .TorokuBi)
                ' For a Date, Nothing means the type's default value, so an entity whose KoshinBi
                ' was never set writes NULL to 更新日 instead of that default. TorokuBi is passed as
                ' it stands.
                paramter(4) = MelleRa.DBA.Helper.CreateHasSettedParameter("KoshinBi", If(.KoshinBi = Nothing, CObj(DBNull.Value), CObj(.KoshinBi)))
                paramter(5) = MelleRa.DBA.Helper.CreateHasSettedParameter("TorokuUser", .TorokuUser)
                paramter(6) = MelleRa.DBA.Helper.CreateHasSettedParameter("KoshinUser", .KoshinUser)
            End With
            ' Runs on tran's connection, and the Integer that ExecuteNonQuery reports is handed
            ' straight back to the caller.
            Return Helper.ExecuteNonQuery(tran, _
                                       CommandType.Text, _
                                       CreateInsertSQL(), _
                                       paramter)
        End Function

        ''' <summary>
        ''' １件の表紙登録_用途をデータベースに登録するためのＳＱＬ文を構築します。
        ''' </summary>
        ''' <returns>String</returns>
        Private Function CreateInsertSQL() As String

            Dim sql As New StringBuilder

            With sql
                ' NO is left out of the column list, so its value comes from the table definition
                ' rather than from entity.No.
                .Append("INSERT INTO 表紙登録_用途 " & vbCrLf)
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

#End Region


#Region "５.Delete"

        ''' <summary>
        ''' １件の表紙登録_用途をデータベースから削除します。
        ''' </summary>
        ''' <param name="tran">IDbTransaction</param>
        ''' <param name="entity">表紙登録_用途クラス</param>
        Public Function Delete(ByVal tran As IDbTransaction, ByVal entity As entityMast) As Integer

            Dim paramterArr(0) As IDataParameter

            With entity

                ' Only No is read from the entity, and the row whose NO equals it is removed;
                ' committing is up to the caller that owns tran.
                paramterArr(0) = MelleRa.DBA.Helper.CreateHasSettedParameter("@No", .No)

            End With

            Return Helper.ExecuteNonQuery(tran, _
                                          CommandType.Text, _
                                          CreateDeleteSQL(), _
                                          paramterArr)

        End Function

        ''' <summary>
        ''' １件の表紙登録_用途をデータベースから削除するためのＳＱＬ文を構築します。
        ''' </summary>
        ''' <returns>String</returns>
        Private Function CreateDeleteSQL() As String

            Dim sql As New StringBuilder

            With sql
                .Append("DELETE FROM 表紙登録_用途 " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	NO = @No " & vbCrLf)

            End With

            Return sql.ToString()

        End Function
        ''' <summary>
        ''' １件の表紙登録_用途をデータベースから削除します。
        ''' </summary>
        ''' <param name="tran">IDbTransaction</param>
        ''' <param name="entity">表紙登録_用途クラス</param>
        Public Function Delete2(ByVal tran As IDbTransaction, ByVal entity As entityMast) As Integer

            Dim paramterArr(0) As IDataParameter

            With entity

                ' Deletes by 位置 instead of NO, so one call removes every row whose 位置 equals
                ' entity.Ichi.
                paramterArr(0) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Ichi", .Ichi)

            End With

            Return Helper.ExecuteNonQuery(tran, _
                                          CommandType.Text, _
                                          CreateDeleteSQL2(), _
                                          paramterArr)

        End Function

        ''' <summary>
        ''' １件の表紙登録_用途をデータベースから削除するためのＳＱＬ文を構築します。
        ''' </summary>
        ''' <returns>String</returns>
        Private Function CreateDeleteSQL2() As String

            Dim sql As New StringBuilder

            With sql
                .Append("DELETE FROM 表紙登録_用途 " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	位置 = @Ichi " & vbCrLf)

            End With

            Return sql.ToString()

        End Function

#End Region

#Region "６.Update"

        ''' <summary>
        ''' １件の表紙登録_用途を更新します。
        ''' </summary>
        ''' <param name="entity">表紙登録_用途クラス</param>
        Public Function Update(ByVal entity As entityMast) As Integer

            '-------------------------
            '初期設定
            '-------------------------
            Dim retVal As Integer = 0
            ' Mirrors the Insert wrapper: it uses its own connection and ReadCommitted
            ' transaction, delegates to the transactional overload, rolls back and rethrows on
            ' failure, and disposes in Finally.
            Dim con As IDbConnection = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
            Dim tran As IDbTransaction = Nothing

            Try

                con.Open()
                tran = con.BeginTransaction(IsolationLevel.ReadCommitted)

                retVal = Update(tran, entity)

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
                If IsNothing(con) = False Then
                    con.Dispose()
                End If
            End Try

            '-------------------------
            '戻り値設定
            '-------------------------
            Return retVal

        End Function

        ''' <summary>
        ''' 表紙登録_用途を更新します。
        ''' </summary>
        ''' <param name="tran">IDbTransaction</param>
        ''' <param name="entity">表紙登録_用途クラス</param>
        Public Function Update(ByVal tran As IDbTransaction, ByVal entity As entityMast) As Integer

            ' Six parameters (bounds 0 to 5) cover the five SET values plus NO for the WHERE
            ' clause. 登録日 and 登録ユーザ are not passed, so an update never changes who registered a
            ' row or when.
            Dim paramterArr(5) As IDataParameter

            With entity

                paramterArr(0) = MelleRa.DBA.Helper.CreateHasSettedParameter("No", .No)
                paramterArr(1) = MelleRa.DBA.Helper.CreateHasSettedParameter("Ichi", .Ichi)
                paramterArr(2) = MelleRa.DBA.Helper.CreateHasSettedParameter("Name", .Meisyo)
                paramterArr(3) = MelleRa.DBA.Helper.CreateHasSettedParameter("DelFlg", .DelFlg)
                ' Same rule as Insert: an unset KoshinBi is written as NULL rather than as the
                ' default Date.
                If (entity.KoshinBi = Nothing) Then
                    paramterArr(4) = MelleRa.DBA.Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
                Else
                    paramterArr(4) = MelleRa.DBA.Helper.CreateHasSettedParameter("KoshinBi", .KoshinBi)
                End If

                paramterArr(5) = MelleRa.DBA.Helper.CreateHasSettedParameter("KoshinUser", .KoshinUser)

            End With

            Return Helper.ExecuteNonQuery(tran, _
                                          CommandType.Text, _
                                          CreateUpdateSQL(), _
                                          paramterArr)

        End Function

        ''' <summary>
        ''' １件の表紙登録_用途を更新するためのＳＱＬ文を構築します。
        ''' </summary>
        ''' <returns>String</returns>
        Private Function CreateUpdateSQL() As String

            Dim sql As New StringBuilder

            With sql
                .Append("UPDATE 表紙登録_用途           " & vbCrLf)
                .Append("SET " & vbCrLf)
                .Append("	位置          = @Ichi,            " & vbCrLf)
                .Append("	名称          = @Name,          " & vbCrLf)
                .Append("	削除フラグ    = @DelFlg,        " & vbCrLf)
                .Append("	更新日        = @KoshinBi,      " & vbCrLf)
                .Append("	更新ユーザ    = @KoshinUser     " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                ' The row is matched by NO, so entity.No must already hold the stored value, for
                ' example from SelectUserData. An unmatched NO matches no row and changes nothing.
                .Append("	NO     = @No                   " & vbCrLf)
            End With

            Return sql.ToString()

        End Function


#End Region

#Region "新規登録時の重複チェック"

        ''' <summary>
        ''' 入力された表紙登録_用途があるかを取得します。
        ''' </summary>
        ''' <returns>入力された表紙登録_用途があればString、なければNothing</returns>
        Public Function GetName(ByVal No As String) As String

            '-------------------------
            'SQL実行
            '-------------------------
            Dim paramterArr(0) As IDataParameter
            ' Checks whether a row with the given NO exists by selecting that same NO back as a
            ' scalar.
            paramterArr(0) = MelleRa.DBA.Helper.CreateHasSettedParameter("@No", No)

            '-------------------------
            '戻り値設定
            '-------------------------
            Dim strNo As String = Converter.ConvNullToString(MelleRa.DBA.Helper.ExecuteScalar(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), _
                                                                                                    CommandType.Text, _
                                                                                                    CreateGetNameSQL(), _
                                                                                                    paramterArr), _
                                                                                            String.Empty)
            ' The scalar result passes through ConvNullToString with String.Empty as the default,
            ' so callers should treat an empty string, and not only Nothing, as meaning no such
            ' row.
            Return strNo

        End Function

        ''' <summary>
        ''' 入力された表紙登録_用途があるかを取得するＳＱＬ文を構築します。
        ''' </summary>
        ''' <returns>String</returns>
        Private Function CreateGetNameSQL() As String
            Dim sql As New StringBuilder

            With sql
                ' Only whether a value comes back matters, since the NO selected is the one
                ' searched for.
                .Append("SELECT NO FROM 表紙登録_用途 " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	NO = @No " & vbCrLf)
            End With

            Return sql.ToString()
        End Function

#End Region

    End Class
End Namespace
