' Reads and writes the 工種名称マスタ table through parameterized SQL text, with each public method
' paired with a private Create…SQL helper that builds its statement. The reads (full list,
' filtered search, single record, name lookup) each open their own connection through
' GetConnection, always with the same fixed arguments. Insert and update come in two forms: an
' overload that takes an existing IDbTransaction and only binds parameters and executes, and a
' wrapper that opens a connection, runs that overload inside a ReadCommitted transaction, and
' commits or rolls back. Delete exists only in the transaction form, so its caller owns the
' transaction. The filtered search builds its WHERE clause and its parameter list in the same
' pass, so each placeholder it appends gets a matching value.
Imports System.Text
Imports MelleRa
Imports MelleRa.DBA
Imports MelleRa.DBA.Helper
Imports EvmeFen
Imports SytaVan.Entity


Namespace DBA

    ''' <summary>工種名称マスタを操作するクラス</summary>
    Public Class dbaKosyuMeisyo
        Inherits MelleRa.DBA.DataAccessBase

        'Delete文の作成
        ''' <summary>工種名称マスタより１レコードを削除するDelete文を作成する</summary>
        ''' <param name="entity">entityKosyuMeisyo</param>
        ''' <returns>処理行数</returns>
        ''' <remarks></remarks>
        Public Function Delete1(ByVal tran As IDbTransaction, ByVal entity As entityKosyuMeisyo) As Integer

            '------------------------------
            ' SQL生成
            '------------------------------
            Dim prms(0) As IDataParameter

            ' The single parameter carries the key; its name must match the @KosyuCode placeholder
            ' in CreateDeleteSQL1.
            prms(0) = CreateHasSettedParameter("@KosyuCode", entity.KosyuCode)

            ' Runs on the caller's transaction, so nothing is committed here. The returned row
            ' count is 0 when the code does not exist or when its row is not flagged as deleted.
            Return ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL1(), prms)

        End Function

        'SQL文作成
        '------------------------------------------------------------------------------------
        ' 関数名  : CreateDeleteSQL1
        ' 機能    : 工種名称マスタより１レコードを削除するSQLを作成する 
        ' 戻り値  : SQL
        ' 引数    : なし
        '------------------------------------------------------------------------------------
        Private Function CreateDeleteSQL1() As String
            Dim tmpSQL As New StringBuilder

            With tmpSQL
                ' The statement is a fixed text with no values concatenated in; the key arrives
                ' only through the bound parameter.
                .Append("DELETE FROM 工種名称マスタ " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	工事コード = @KosyuCode " & vbCrLf)
                .Append(" AND ")
                ' Because of this condition, only a row already flagged 'True' in 削除フラグ can be
                ' removed. A live row with the same code is left in place and the count comes back
                ' as 0.
                .Append("	削除フラグ = 'True'     " & vbCrLf)
            End With

            Return tmpSQL.ToString

        End Function

        'Select文の作成
        ''' <summary>工種名称マスタより該当レコードを抽出する関数を呼ぶ</summary>
        ''' <remarks>
        ''' <para>内容：工種名称マスタクラスSelect関数を呼ぶ</para>
        ''' <para>備考：</para>
        ''' </remarks>
        Public Function SelectListData() As DataTable

            ' The unfiltered list of every row goes through here, including rows flagged as
            ' deleted.
            Dim ds As DataSet

            '------------------------------
            ' DataSet取得
            '------------------------------
            ds = ExecuteDataset(GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), CommandType.Text, CreateListDataSQL())

            '------------------------------
            ' DataTable取得
            '------------------------------
            If IsNothing(ds) = False Then
                ' The table is handed back only when it has at least one row. Both a missing
                ' dataset and an empty result fall through to Nothing.
                If IsNothing(ds.Tables(0)) Then
                Else
                    If ds.Tables(0).Rows.Count <> 0 Then
                        Return ds.Tables(0)
                    End If
                End If
            End If

            ' Callers get Nothing rather than an empty DataTable when nothing matched, so they
            ' must check for Nothing before touching Rows.
            Return Nothing

        End Function

        'SQL文作成
        '------------------------------------------------------------------------------------
        ' 関数名  : CreateListDataSQL
        ' 機能    : 該当レコードを抽出するSQLを作成する 
        ' 戻り値  : SQL
        ' 引数    : なし
        '------------------------------------------------------------------------------------
        Private Function CreateListDataSQL() As String
            Dim tmpSQL As New StringBuilder

            With tmpSQL
                .Append("Select " & vbCrLf)
                ' Every column is returned, and the order comes only from 工事コード below, so the
                ' column order follows the table definition.
                .Append("	*    " & vbCrLf)
                .Append("From " & vbCrLf)
                .Append("	工種名称マスタ " & vbCrLf)
                .Append("Order By " & vbCrLf)
                .Append("	工事コード " & vbCrLf)
            End With

            Return tmpSQL.ToString

        End Function

        'Select文の作成
        ''' <param name="strCode_F">工事コードから</param>
        ''' <param name="strCode_T">工事コードへ</param>
        ''' <param name="strMeisyo">工種名称</param>
        ''' <param name="bolDelFlg">削除フラグ</param>
        ''' <param name="strTorokuBi_F">登録日から</param>
        ''' <param name="strTorokuBi_T">登録日へ</param>
        ''' <param name="strKoshinBi_F">更新日から</param>
        ''' <param name="strKoshinBi_T">更新日へ</param>
        ''' <param name="strTorokuUser">登録ユーザ</param>
        ''' <param name="strKoshinUser">更新ユーザ</param>
        ''' <remarks>
        ''' <para>備考：</para>
        ''' </remarks>
        Public Function SelectListData2(ByVal strCode_F As String, ByVal strCode_T As String, ByVal strMeisyo As String, ByVal bolDelFlg As Boolean _
                                        , ByVal strTorokuBi_F As String, ByVal strTorokuBi_T As String _
                                        , ByVal strKoshinBi_F As String, ByVal strKoshinBi_T As String, ByVal strTorokuUser As String, ByVal strKoshinUser As String) As DataTable


            ' ArySearch collects the name/value pairs that CreateListDataSQL2 attaches while it
            ' appends each condition, and clsParam is the helper that records them.
            Dim ArySearch As New ArrayList
            Dim clsParam As New MelleRa.ParamController
            Dim ds As DataSet
            Dim prms(0) As IDataParameter
            Dim strSQL As String


            ' The SQL is built first because the same call also fills ArySearch. The parameter
            ' list is not complete until this returns.
            strSQL = CreateListDataSQL2(strCode_F, strCode_T, strMeisyo, bolDelFlg _
                                        , strTorokuBi_F, strTorokuBi_T _
                                        , strKoshinBi_F, strKoshinBi_T, strTorokuUser, strKoshinUser, ArySearch, clsParam)

            ' The pairs gathered in ArySearch go to ConvArrayToParam together with prms, and prms
            ' is then the array passed to ExecuteDataset below.
            clsParam.ConvArrayToParam(ArySearch, prms)

            '------------------------------
            ' DataSet取得
            '------------------------------
            ds = ExecuteDataset(GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), CommandType.Text, strSQL, prms)

            '------------------------------
            ' DataTable取得
            '------------------------------
            If IsNothing(ds) = False Then
                ' As in SelectListData, an empty result is reported as Nothing, not as a table
                ' with zero rows.
                If IsNothing(ds.Tables(0)) Then
                Else
                    If ds.Tables(0).Rows.Count <> 0 Then
                        Return ds.Tables(0)
                    End If
                End If
            End If

            ' A filter that matches nothing and a failed lookup look the same to the caller: both
            ' return Nothing.
            Return Nothing

        End Function

        'SQL文作成
        '------------------------------------------------------------------------------------
        ' 関数名  : CreateListDataSQL2
        ' 戻り値  : SQL
        '------------------------------------------------------------------------------------
        Private Function CreateListDataSQL2(ByVal strCode_F As String, ByVal strCode_T As String, ByVal strMeisyo As String, ByVal bolDelFlg As Boolean _
                                            , ByVal strTorokuBi_F As String, ByVal strTorokuBi_T As String _
                                            , ByVal strKoshinBi_F As String, ByVal strKoshinBi_T As String, ByVal strTorokuUser As String, ByVal strKoshinUser As String _
                                            , ByRef ArySearch As ArrayList, ByRef clsParam As MelleRa.ParamController) As String

            ' Each optional condition appends an AND fragment and attaches its parameter in the
            ' same branch, which keeps placeholders and values paired one to one.
            Dim tmpSQL As New StringBuilder

            With tmpSQL
                .Append("Select          " & vbCrLf)
                .Append("	工事コード,  " & vbCrLf)
                .Append("	工種名称,    " & vbCrLf)
                .Append("	削除フラグ,  " & vbCrLf)
                .Append("	登録日,      " & vbCrLf)
                .Append("	登録ユーザ,  " & vbCrLf)
                .Append("	更新日,      " & vbCrLf)
                .Append("	更新ユーザ   " & vbCrLf)
                .Append("From " & vbCrLf)
                .Append("	工種名称マスタ " & vbCrLf)
                .Append("Where " & vbCrLf)
                ' This base condition always drops rows whose code is empty, and it keeps the
                ' WHERE clause non-empty so every later fragment can safely begin with AND.
                .Append("   (工事コード <> '')          " & vbCrLf)
                .Append(" AND " & vbCrLf)
                ' The delete-flag filter is always applied, so one call returns either live rows
                ' or deleted rows, never both.
                .Append("   (削除フラグ = @bolDelFlg) " & vbCrLf)
                clsParam.AttachParameter(ArySearch, "@bolDelFlg", bolDelFlg)

                ' 工事コード
                If (strCode_F <> Nothing) Or (strCode_T <> Nothing) Then
                    .Append(" AND " & vbCrLf)
                    ' Only a lower bound is given: for example, strCode_F = "100" with strCode_T
                    ' empty produces 工事コード >= @strCode_F and attaches just that one parameter.
                    If (strCode_F <> Nothing) And strCode_T = Nothing Then
                        .Append("   (工事コード >= @strCode_F) " & vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strCode_F", strCode_F)
                    End If
                    If (strCode_F = Nothing) And (strCode_T <> Nothing) Then
                        .Append("   (工事コード <= @strCode_T) " & vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strCode_T", strCode_T)
                    End If
                    ' With both bounds given, the range is inclusive at both ends, and both
                    ' parameters are attached.
                    If (strCode_F <> Nothing) And (strCode_T <> Nothing) Then
                        .Append("   (工事コード >= @strCode_F) " & vbCrLf)
                        .Append("AND " & vbCrLf)
                        .Append("   (工事コード <= @strCode_T) " & vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strCode_F", strCode_F)
                        clsParam.AttachParameter(ArySearch, "@strCode_T", strCode_T)
                    End If
                End If

                ' The name is matched as a substring. For example, "abc" is bound as "%abc%", so
                ' it matches the name anywhere in 工種名称.
                If strMeisyo <> Nothing Then
                    .Append(" AND " & vbCrLf)
                    .Append("	工種名称 like @strMeisyo  " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strMeisyo", "%" + strMeisyo + "%")
                End If

                ' 登録日
                If (strTorokuBi_F <> Nothing) Or (strTorokuBi_T <> Nothing) Then
                    .Append(" AND " & vbCrLf)
                    If (strTorokuBi_F <> Nothing) And strTorokuBi_T = Nothing Then
                        ' CONVERT style 111 renders the date as yyyy/mm/dd text, so the comparison
                        ' is between strings. The bound values must use the same zero-padded
                        ' yyyy/MM/dd form to compare in date order. The time of day is dropped, so
                        ' an upper bound includes that whole day.
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokuBi_F) " & vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strTorokuBi_F", strTorokuBi_F)
                    End If
                    If (strTorokuBi_F = Nothing) And (strTorokuBi_T <> Nothing) Then
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokuBi_T) " & vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strTorokuBi_T", strTorokuBi_T)
                    End If
                    If (strTorokuBi_F <> Nothing) And (strTorokuBi_T <> Nothing) Then
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokuBi_F) " & vbCrLf)
                        .Append("AND " & vbCrLf)
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokuBi_T) " & vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strTorokuBi_F", strTorokuBi_F)
                        clsParam.AttachParameter(ArySearch, "@strTorokuBi_T", strTorokuBi_T)
                    End If
                End If

                ' 更新日
                If (strKoshinBi_F <> Nothing) Or (strKoshinBi_T <> Nothing) Then
                    .Append(" AND " & vbCrLf)
                    If (strKoshinBi_F <> Nothing) And strKoshinBi_T = Nothing Then
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinBi_F) " & vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strKoshinBi_F", strKoshinBi_F)
                    End If
                    If (strKoshinBi_F = Nothing) And (strKoshinBi_T <> Nothing) Then
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinBi_T) " & vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strKoshinBi_T", strKoshinBi_T)
                    End If
                    If (strKoshinBi_F <> Nothing) And (strKoshinBi_T <> Nothing) Then
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinBi_F) " & vbCrLf)
                        .Append("AND " & vbCrLf)
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinBi_T) " & vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strKoshinBi_F", strKoshinBi_F)
                        clsParam.AttachParameter(ArySearch, "@strKoshinBi_T", strKoshinBi_T)
                    End If
                End If

                ' The user filters are substring matches wrapped in % like the name filter; an
                ' empty value adds no condition.
                If strTorokuUser <> Nothing Then
                    .Append(" AND " & vbCrLf)
                    .Append("	登録ユーザ like @strTorokuUser  " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strTorokuUser", "%" + strTorokuUser + "%")
                End If

                If strKoshinUser <> Nothing Then
                    .Append(" AND " & vbCrLf)
                    .Append("	更新ユーザ like @strKoshinUser  " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strKoshinUser", "%" + strKoshinUser + "%")
                End If

                ' The ORDER BY must come last, after every optional condition has been appended.
                .Append("   ORDER BY       " & vbCrLf)
                .Append("   工事コード     " & vbCrLf)
            End With

            Return tmpSQL.ToString

        End Function

        'Select文の作成
        '------------------------------------------------------------------------------------
        ' 関数名  : SelectUserData1
        ' 機能    : 工種名称マスタクラスの該当レコードを抽出する関数を呼ぶ
        ' 戻り値  : entityKosyuMeisyo
        ' 引数    : strCode : 工事コード
        '------------------------------------------------------------------------------------
        Public Function SelectUserData1(ByVal strCode As String) As entityKosyuMeisyo

            ' A single parameter is passed directly instead of an array, and its name matches the
            ' @strCode placeholder in CreateUserDataSQL1.
            Dim prmYear As IDataParameter = CreateHasSettedParameter("@strCode", strCode)
            Dim ds As DataSet

            '------------------------------
            ' DataSet取得
            '------------------------------
            ds = ExecuteDataset(GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), CommandType.Text, CreateUserDataSQL1(), prmYear)

            '------------------------------
            ' DataTable取得
            '------------------------------
            If IsNothing(ds) = False Then
                If IsNothing(ds.Tables(0)) Then
                Else
                    ' Only the first row of the result is converted, so if several rows shared the
                    ' code, the rest would be ignored.
                    If ds.Tables(0).Rows.Count <> 0 Then
                        Return ConvertDataSetToEntity1(ds.Tables(0))
                    End If
                End If
            End If

            ' Nothing here means no row has that code.
            Return Nothing

        End Function

        'SQL文作成
        '------------------------------------------------------------------------------------
        ' 関数名  : CreateUserDataSQL1
        ' 機能    : 工種名称マスタクラスの該当レコードを抽出するSQLを作成する 
        ' 戻り値  : SQL
        ' 引数    : なし
        '------------------------------------------------------------------------------------
        Private Function CreateUserDataSQL1() As String

            Dim tmpSQL As New StringBuilder

            With tmpSQL
                .Append("Select          " & vbCrLf)
                .Append("	工事コード,  " & vbCrLf)
                .Append("	工種名称,    " & vbCrLf)
                .Append("	削除フラグ,  " & vbCrLf)
                .Append("	登録日,      " & vbCrLf)
                .Append("	登録ユーザ,  " & vbCrLf)
                .Append("	更新日,      " & vbCrLf)
                .Append("	更新ユーザ   " & vbCrLf)
                .Append("From " & vbCrLf)
                .Append("	工種名称マスタ " & vbCrLf)
                .Append("Where " & vbCrLf)
                ' This is an exact match on the code, with no delete-flag condition, so a record
                ' flagged as deleted is still returned.
                .Append("	工事コード = @strCode " & vbCrLf)
            End With

            Return tmpSQL.ToString

        End Function

        'Entityへの詰め替え
        '------------------------------------------------------------------------------------
        ' 関数名  : ConvertDataSetToEntity1
        ' 機能    : DataTableからentityへの詰め替え 
        ' 戻り値  : entityKosyuMeisyo
        ' 引数    : dt
        '------------------------------------------------------------------------------------
        Private Function ConvertDataSetToEntity1(ByVal dt As DataTable) As entityKosyuMeisyo

            ' The entity is filled from the first row only; the caller has already checked that
            ' the table has rows.
            Dim result As New entityKosyuMeisyo
            Dim row As DataRow

            With result
                ' The column names read below must match the aliases selected in
                ' CreateUserDataSQL1.
                row = dt.Rows(0)
                .KosyuCode = Converter.ConvNullToString(row("工事コード"), "")
                .KosyuMeisyo = Converter.ConvNullToString(row("工種名称"), "")
                ' When a date column is NULL, the matching property is left at the entity's
                ' default instead of being assigned. When it is present, the date is formatted as
                ' yyyy/MM/dd, the same text form the search filters compare against.
                If IsDBNull(row("登録日")) = False Then
                    .TorokuBi = Converter.ConvDateToString(CType(row("登録日"), Date), "yyyy/MM/dd", CStr(CDate(Nothing)))
                End If
                If IsDBNull(row("更新日")) = False Then
                    .KoshinBi = Converter.ConvDateToString(CType(row("更新日"), Date), "yyyy/MM/dd", CStr(CDate(Nothing)))
                End If

                ' A NULL flag is treated as not deleted (0).
                If IsDBNull(row("削除フラグ")) = True Then
                    .DelFlg = 0
                Else
                    ' The flag maps to 1 for any value other than "False": "False" gives 0, while
                    ' "True" and anything unexpected both give 1.
                    Select Case row("削除フラグ")
                        Case "False"
                            .DelFlg = 0
                        Case "True"
                            .DelFlg = 1
                        Case Else
                            .DelFlg = 1
                    End Select
                End If
                ' The user columns go through Converter.ConvNullToString with "" as the value it
                ' is given for the NULL case.
                .TorokuUser = Converter.ConvNullToString(row("登録ユーザ"), "")
                .KoshinUser = Converter.ConvNullToString(row("更新ユーザ"), "")
            End With

            Return result

        End Function

        'Insert文の作成
        ''' <summary>工種名称マスタへレコードを追加するinsert文を作成する</summary>
        ''' <param name="entity">entityKosyuMeisyo</param>
        ''' <returns>処理行数</returns>
        ''' <remarks></remarks>
        Public Function Insert1(ByVal entity As entityKosyuMeisyo) As Integer
            ' This overload owns the whole unit of work: it opens its own connection, wraps the
            ' insert in a transaction, and disposes everything before returning.
            Dim dbCon As IDbConnection

            Dim result As Integer = 0

            dbCon = GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)

            Dim tran As IDbTransaction = Nothing
            ' If Open or BeginTransaction throws, tran is still Nothing, so the Catch and Finally
            ' blocks skip the transaction calls.
            Try
                dbCon.Open()
                ' ReadCommitted keeps uncommitted changes from other sessions out of view while
                ' the insert runs.
                tran = dbCon.BeginTransaction(IsolationLevel.ReadCommitted)

                ' The real work is delegated to the transaction overload, which lets callers that
                ' already hold a transaction reuse the same insert logic.
                result = Insert1(tran, entity)

                tran.Commit()

            Catch ex As System.Exception
                ' The rollback happens only once a transaction exists; Throw then rethrows the
                ' original exception to the caller unchanged.
                If IsNothing(tran) = False Then
                    tran.Rollback()
                End If
                Throw

            Finally
                ' The transaction is disposed before the connection that created it.
                If IsNothing(tran) = False Then
                    tran.Dispose()
                End If
                If IsNothing(dbCon) = False Then
                    dbCon.Dispose()
                End If

            End Try

            Return result

        End Function
        ''' <summary>
        ''' This overload takes the caller's transaction and never commits or rolls back itself.
        ''' </summary>
        Public Function Insert1(ByVal tran As IDbTransaction, ByVal entity As entityKosyuMeisyo) As Integer

            '------------------------------
            ' SQL生成
            '------------------------------
            Dim prms(6) As IDataParameter

            ' These parameter names carry no @ prefix, unlike the delete and select methods.
            prms(0) = CreateHasSettedParameter("KosyuCode", entity.KosyuCode)
            prms(1) = CreateHasSettedParameter("KosyuMeisyo", entity.KosyuMeisyo)
            ' For a String property, both Nothing and an empty string take this branch, and the
            ' column is stored as NULL rather than as an empty value.
            If entity.TorokuBi = Nothing Then
                prms(2) = CreateHasSettedParameter("TorokuBi", DBNull.Value)
            Else
                prms(2) = CreateHasSettedParameter("TorokuBi", entity.TorokuBi)
            End If
            prms(3) = CreateHasSettedParameter("TorokuUser", entity.TorokuUser)
            ' DelFlg holds 0 or 1 on the entity and is written to 削除フラグ as is.
            prms(4) = CreateHasSettedParameter("DelFlg", entity.DelFlg)
            ' The update date follows the same rule as the registration date: a value equal to
            ' Nothing is stored as NULL.
            If entity.KoshinBi = Nothing Then
                prms(5) = CreateHasSettedParameter("KoshinBi", DBNull.Value)
            Else
                prms(5) = CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
            End If
            prms(6) = CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

            ' The returned count is 1 when the row is inserted. Any database error, such as a
            ' duplicate key, surfaces as an exception instead.
            Return ExecuteNonQuery(tran, CommandType.Text, CreateInsertSQL1(), prms)

        End Function

        'SQL文作成
        '------------------------------------------------------------------------------------
        ' 関数名  : CreateInsertSQL1
        ' 機能    : 工種名称マスタへレコードを追加するinsert文を作成する 
        ' 戻り値  : SQL
        ' 引数    : なし
        '------------------------------------------------------------------------------------
        Private Function CreateInsertSQL1() As String
            Dim tmpSQL As New StringBuilder

            With tmpSQL
                ' The column list and the VALUES list must stay in the same order, because values
                ' are matched by position.
                .Append("INSERT INTO 工種名称マスタ " & vbCrLf)
                .Append("( " & vbCrLf)
                .Append("	工事コード,         " & vbCrLf)
                .Append("	工種名称,           " & vbCrLf)
                .Append("	登録日,             " & vbCrLf)
                .Append("	登録ユーザ,         " & vbCrLf)
                .Append("	更新日,             " & vbCrLf)
                .Append("	更新ユーザ,         " & vbCrLf)
                ' 削除フラグ is last here even though its parameter sits at index 4; binding is by
                ' name, so only the placeholder names have to match.
                .Append("	削除フラグ          " & vbCrLf)
                .Append(") " & vbCrLf)
                .Append("VALUES " & vbCrLf)
                .Append("( " & vbCrLf)
                .Append("	@KosyuCode,         " & vbCrLf)
                .Append("	@KosyuMeisyo,       " & vbCrLf)
                .Append("	@TorokuBi,          " & vbCrLf)
                .Append("	@TorokuUser,        " & vbCrLf)
                .Append("	@KoshinBi,          " & vbCrLf)
                .Append("	@KoshinUser,        " & vbCrLf)
                .Append("	@DelFlg             " & vbCrLf)
                .Append(") " & vbCrLf)
            End With

            Return tmpSQL.ToString

        End Function

        ''' <summary>工種名称マスタを更新するUpdate文を作成する</summary>
        ''' <param name="entity">entityKosyuMeisyo</param>
        ''' <returns>処理行数</returns>
        ''' <remarks></remarks>
        Public Function Update1(ByVal entity As entityKosyuMeisyo) As Integer

            ' This wrapper follows the same open / begin / commit / rollback-and-rethrow / dispose
            ' sequence as the Insert1 wrapper.
            Dim dbCon As IDbConnection

            Dim result As Integer = 0

            dbCon = GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)

            Dim tran As IDbTransaction = Nothing
            Try
                dbCon.Open()
                ' A failure anywhere after this point rolls the transaction back, so a partial
                ' update is never committed.
                tran = dbCon.BeginTransaction(IsolationLevel.ReadCommitted)

                result = Update1(tran, entity)

                tran.Commit()

            Catch ex As System.Exception
                ' The exception is rethrown after the rollback, so the caller sees the original
                ' error and gets no result value.
                If IsNothing(tran) = False Then
                    tran.Rollback()
                End If
                Throw

            Finally
                If IsNothing(tran) = False Then
                    tran.Dispose()
                End If
                If IsNothing(dbCon) = False Then
                    dbCon.Dispose()
                End If

            End Try

            Return result

        End Function
        ''' <summary>
        ''' Update1 takes two codes: KosyuCode2 picks the existing row and KosyuCode is the value
        ''' written, so a record's code can be changed in place.
        ''' </summary>
        Public Function Update1(ByVal tran As IDbTransaction, ByVal entity As entityKosyuMeisyo) As Integer

            '------------------------------
            ' SQL生成
            '------------------------------
            Dim prms(5) As IDataParameter

            ' To keep the code unchanged, the caller must put the same value in both KosyuCode and
            ' KosyuCode2.
            prms(0) = CreateHasSettedParameter("KosyuCode", entity.KosyuCode)
            prms(1) = CreateHasSettedParameter("KosyuMeisyo", entity.KosyuMeisyo)
            ' If KosyuCode2 matches no row, the statement updates nothing and the count returned
            ' is 0.
            prms(2) = CreateHasSettedParameter("KosyuCode2", entity.KosyuCode2)
            ' The registration date and registration user have no parameters here, so an update
            ' leaves them as they were.
            prms(3) = CreateHasSettedParameter("DelFlg", entity.DelFlg)
            If entity.KoshinBi = Nothing Then
                prms(4) = CreateHasSettedParameter("KoshinBi", DBNull.Value)
            Else
                prms(4) = CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
            End If
            prms(5) = CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

            Return ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL1(), prms)

        End Function

        'SQL文作成
        '------------------------------------------------------------------------------------
        ' 関数名  : CreateUpdateSQL1
        ' 機能    : SQLを作成する 
        ' 戻り値  : SQL
        ' 引数    : なし
        '------------------------------------------------------------------------------------
        Private Function CreateUpdateSQL1() As String
            Dim tmpSQL As New StringBuilder

            With tmpSQL
                .Append("UPDATE 工種名称マスタ         " & vbCrLf)
                .Append("SET " & vbCrLf)
                ' 工事コード is both set here and tested in the WHERE clause, which is why two separate
                ' parameters are needed.
                .Append("	工事コード = @KosyuCode,   " & vbCrLf)
                .Append("	工種名称   = @KosyuMeisyo, " & vbCrLf)
                .Append("	削除フラグ = @DelFlg,      " & vbCrLf)
                .Append("	更新日     = @KoshinBi,    " & vbCrLf)
                .Append("	更新ユーザ = @KoshinUser   " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                ' Only rows whose current code equals @KosyuCode2 are touched, whatever their
                ' delete flag.
                .Append("	工事コード = @KosyuCode2   " & vbCrLf)
            End With

            Return tmpSQL.ToString

        End Function

        '加工
        ''' <summary>工種コードをキーに工種名称を取得する関数を呼ぶ</summary>
        ''' <remarks>
        ''' <para>内容：工種コードのデータ管理サービスを呼ぶ</para>
        ''' <para>備考：</para>
        ''' </remarks>
        Public Function GetName(ByVal strCode As String) As String
            Dim prms(0) As IDataParameter

            ' The name lookup takes a single parameter matched to @strCode in CreateGetNameSQL.
            prms(0) = CreateHasSettedParameter("@strCode", strCode)

            ' ExecuteScalar returns the first column of the first row, which here is 工種名称. Its
            ' result is passed through Converter.ConvNullToString with "" as the value it is given
            ' for the NULL case, which covers a code with no row.
            Dim result As String = Converter.ConvNullToString(ExecuteScalar(GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), CommandType.Text, CreateGetNameSQL(), prms), "")

            Return result

        End Function

        'SQL文作成
        '------------------------------------------------------------------------------------
        ' 関数名  : CreateGetNameSQL
        ' 機能    : 工種コードをキーに工種名称を取得するSQLを作成する 
        ' 戻り値  : SQL
        ' 引数    : なし
        '------------------------------------------------------------------------------------
        Private Function CreateGetNameSQL() As String

            Dim tmpSQL As New StringBuilder

            With tmpSQL
                ' There is no delete-flag condition, so a name is still returned for a record
                ' flagged as deleted.
                .Append("SELECT 工種名称 FROM 工種名称マスタ " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	工事コード = @strCode " & vbCrLf)
            End With

            Return tmpSQL.ToString

        End Function

    End Class

End Namespace
