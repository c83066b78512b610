Imports MelleRa.DBA
Imports EvmeFen

Namespace DBA

    ''' <summary>資材マスタ名称ファイルテーブル操作クラス</summary>
    Public Class dbaShizaiMasterMeisyoFile
        Inherits DataAccessBase

#Region "資材マスタ名称ファイルテーブルSELECT"

        ''' <summary>資材マスタ名称ファイルテーブルのデータを取得する</summary>
        Public Function SelectListData() As DataTable

            ' Returns Nothing instead of an empty table when there are no rows, so callers must
            ' check for Nothing.
            Dim ds As DataSet = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀"), CommandType.Text, CreateListDataSQL)
            ' The checks run in this order so that each one only runs once the one before it has
            ' passed.
            If IsNothing(ds) Then Return Nothing
            If IsNothing(ds.Tables(0)) Then Return Nothing
            If ds.Tables(0).Rows.Count = 0 Then Return Nothing

            Return ds.Tables(0)

        End Function

        ''' <summary>資材マスタ名称ファイルテーブルのデータを取得するSQL</summary>
        Private Function CreateListDataSQL() As String

            ' The text is fixed and takes no parameters, so every call builds the same statement.
            ' Select * makes the returned table's columns follow the table as it stands.
            Dim sbSQL As New System.Text.StringBuilder()
            With sbSQL
                .Append("Select " & vbCrLf)
                .Append("	*    " & vbCrLf)
                .Append("From " & vbCrLf)
                .Append("	資材マスタ名称ファイル " & vbCrLf)
                .Append("Order By " & vbCrLf)
                ' Rows come back ordered by code.
                .Append("	CD " & vbCrLf)
            End With

            Return sbSQL.ToString()

        End Function

        ''' <summary>資材マスタ名称ファイルテーブルのデータを取得</summary>
        Public Function SelectUserData1(ByVal strCode As String) As Entity.entityShizaiMasterMeisyoFile

            ' strCode is bound as the @strCode parameter rather than joined into the SQL text, and
            ' it is matched exactly against CD.
            Dim dsData As DataSet = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀"), _
                                                          CommandType.Text, CreateUserDataSQL1, _
                                                          Helper.CreateHasSettedParameter("@strCode", strCode))
            If IsNothing(dsData) Then Return Nothing
            If IsNothing(dsData.Tables(0)) Then Return Nothing
            If dsData.Tables(0).Rows.Count = 0 Then Return Nothing

            ' SelectUserData1, SelectUserData2 and SelectUserData3 all return through
            ' ConvertDataSetToEntity1, so they fill the entity the same way and differ only in
            ' their WHERE column.
            Return ConvertDataSetToEntity1(dsData.Tables(0))

        End Function

        ''' <summary>
        ''' The columns are named one by one because ConvertDataSetToEntity1 reads each of them by
        ''' name. A column added to the entity must be added both here and there.
        ''' </summary>
        Private Function CreateUserDataSQL1() As String

            Dim sbSQL As New System.Text.StringBuilder
            With sbSQL
                .Append("Select          " & vbCrLf)
                .Append("	CD,          " & vbCrLf)
                .Append("	名称,        " & vbCrLf)
                .Append("	ファイル名,  " & vbCrLf)
                .Append("	サーバー名,  " & vbCrLf)
                .Append("	削除フラグ,  " & vbCrLf)
                .Append("	登録日,      " & vbCrLf)
                .Append("	登録ユーザ,  " & vbCrLf)
                .Append("	更新日,      " & vbCrLf)
                .Append("	更新ユーザ   " & vbCrLf)
                .Append("From " & vbCrLf)
                .Append("	資材マスタ名称ファイル " & vbCrLf)
                .Append("Where " & vbCrLf)
                .Append("	CD = @strCode " & vbCrLf)
            End With

            ' The WHERE clause compares CD to @strCode, the name SelectUserData1 binds its
            ' argument under.
            Return sbSQL.ToString()

        End Function

        ''' <summary>資材マスタ名称ファイルテーブルのデータを取得</summary>
        Public Function SelectUserData2(ByVal strDBname As String) As Entity.entityShizaiMasterMeisyoFile

            ' The lookup is by the ファイル名 column, with the argument bound under the name @DBname.
            Dim dsData As DataSet = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀"), _
                                                          CommandType.Text, CreateUserDataSQL2, _
                                                          Helper.CreateHasSettedParameter("@DBname", strDBname))
            If IsNothing(dsData) Then Return Nothing
            If IsNothing(dsData.Tables(0)) Then Return Nothing
            If dsData.Tables(0).Rows.Count = 0 Then Return Nothing

            Return ConvertDataSetToEntity1(dsData.Tables(0))

        End Function

        ''' <summary>
        ''' The select list is the same as in CreateUserDataSQL1, so the shared converter finds
        ''' every column it reads; only the WHERE column differs.
        ''' </summary>
        Private Function CreateUserDataSQL2() As String

            Dim sbSQL As New System.Text.StringBuilder
            With sbSQL
                .Append("Select          " & vbCrLf)
                .Append("	CD,          " & vbCrLf)
                .Append("	名称,        " & vbCrLf)
                .Append("	ファイル名,  " & vbCrLf)
                .Append("	サーバー名,  " & vbCrLf)
                .Append("	削除フラグ,  " & vbCrLf)
                .Append("	登録日,      " & vbCrLf)
                .Append("	登録ユーザ,  " & vbCrLf)
                .Append("	更新日,      " & vbCrLf)
                .Append("	更新ユーザ   " & vbCrLf)
                .Append("From " & vbCrLf)
                .Append("	資材マスタ名称ファイル " & vbCrLf)
                .Append("Where " & vbCrLf)
                .Append("	ファイル名 = @DBname " & vbCrLf)
            End With

            Return sbSQL.ToString()

        End Function

        ''' <summary>資材マスタ名称ファイルテーブルのデータを取得</summary>
        Public Function SelectUserData3(ByVal strDBname As String) As Entity.entityShizaiMasterMeisyoFile

            ' The argument is bound under the name @DBname, the same name SelectUserData2 uses,
            ' but here it is compared with 名称 instead of ファイル名.
            Dim dsData As DataSet = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀"), _
                                                          CommandType.Text, CreateUserDataSQL3, _
                                                          Helper.CreateHasSettedParameter("@DBname", strDBname))
            If IsNothing(dsData) Then Return Nothing
            If IsNothing(dsData.Tables(0)) Then Return Nothing
            If dsData.Tables(0).Rows.Count = 0 Then Return Nothing

            Return ConvertDataSetToEntity1(dsData.Tables(0))

        End Function

        ''' <summary>
        ''' The select list is again the same as the other two lookups, so a column change must be
        ''' made in all three builders.
        ''' </summary>
        Private Function CreateUserDataSQL3() As String

            Dim sbSQL As New System.Text.StringBuilder
            With sbSQL
                .Append("Select          " & vbCrLf)
                .Append("	CD,          " & vbCrLf)
                .Append("	名称,        " & vbCrLf)
                .Append("	ファイル名,  " & vbCrLf)
                .Append("	サーバー名,  " & vbCrLf)
                .Append("	削除フラグ,  " & vbCrLf)
                .Append("	登録日,      " & vbCrLf)
                .Append("	登録ユーザ,  " & vbCrLf)
                .Append("	更新日,      " & vbCrLf)
                .Append("	更新ユーザ   " & vbCrLf)
                .Append("From " & vbCrLf)
                .Append("	資材マスタ名称ファイル " & vbCrLf)
                .Append("Where " & vbCrLf)
                ' The match is on 名称, so a caller holding a display name rather than a code or
                ' file name uses this lookup.
                .Append("	名称 = @DBname " & vbCrLf)
            End With

            Return sbSQL.ToString()

        End Function

        ''' <summary>資材マスタ名称ファイルテーブルのデータを変換する</summary>
        Private Function ConvertDataSetToEntity1(ByVal dt As DataTable) As Entity.entityShizaiMasterMeisyoFile

            ' The entity starts fresh, so anything not set below keeps its default. For the two
            ' dates that default is Date.MinValue, which the save methods treat as no date.
            Dim entityData As New Entity.entityShizaiMasterMeisyoFile
            Dim row As DataRow

            With entityData
                ' Only the first row is read. If more than one row matches the file name or name
                ' lookups, the rest are ignored.
                row = dt.Rows(0)

                ' The four text columns go through Converter.ConvNullToString. The date and flag
                ' columns are checked with IsDBNull here instead.
                .CD = Converter.ConvNullToString(row("CD"))
                .Meisyo = Converter.ConvNullToString(row("名称"))
                .FileName = Converter.ConvNullToString(row("ファイル名"))
                .ServerName = Converter.ConvNullToString(row("サーバー名"))

                ' A NULL date leaves the property at Date.MinValue, which Insert1 and Update1
                ' write back as NULL, so NULL survives a read and save.
                If Not IsDBNull(row("登録日")) Then
                    ' The date is formatted as yyyy/MM/dd and parsed back, so any time of day is
                    ' dropped and the property holds midnight of the stored day.
                    .TorokuBi = CDate(Converter.ConvDateToString(CDate(row("登録日")), "yyyy/MM/dd", CStr(DateTime.MinValue)))
                End If
                If Not IsDBNull(row("更新日")) Then
                    ' The update date follows the same rule as the registration date. It is set
                    ' only when the column is not NULL, and it is cut to the day.
                    .KoshinBi = CDate(Converter.ConvDateToString(CDate(row("更新日")), "yyyy/MM/dd", CStr(DateTime.MinValue)))
                End If

                ' A NULL flag counts as not deleted.
                If IsDBNull(row("削除フラグ")) Then
                    .DelFlg = False
                Else
                    ' Only a value reading as "False" counts as not deleted; any value other than
                    ' "False" or "True" is treated as deleted.
                    Select Case row("削除フラグ")
                        Case "False"
                            .DelFlg = False
                        Case "True"
                            .DelFlg = True

                        Case Else
                            .DelFlg = True

                    End Select
                End If

                ' The two user columns are read with the same converter as the other text columns,
                ' so their handling matches CD and 名称.
                .TorokuUser = Converter.ConvNullToString(row("登録ユーザ"))
                .KoshinUser = Converter.ConvNullToString(row("更新ユーザ"))

            End With

            ' The caller gets one entity built from the first row only, even when the table has
            ' more rows.
            Return entityData

        End Function

#End Region

#Region "資材マスタ名称ファイルテーブルINSERT"

        ''' <summary>資材マスタ名称ファイルテーブルのデータを追加する</summary>
        ''' <remarks>トランザクション処理</remarks>
        Public Function Insert1(ByVal entity As Entity.entityShizaiMasterMeisyoFile) As Integer

            ' This holds the value from the transactional overload. It is returned only after
            ' Commit succeeds, because any exception is rethrown from the Catch block.
            Dim intResult As Integer = 0

            ' This overload creates, opens and disposes its own connection. The transactional
            ' overload uses whatever connection owns the transaction it is given.
            Dim con As IDbConnection = Helper.GetConnection("1", "外堀")

            Dim trans As IDbTransaction = Nothing

            Try
                con.Open()

                ' The transaction uses ReadCommitted isolation, so this insert sees only data that
                ' other transactions have committed.
                trans = con.BeginTransaction(IsolationLevel.ReadCommitted)

                ' The insert itself goes through the transactional overload. The same code path
                ' can then also run inside a larger transaction opened by a caller.
                intResult = Insert1(trans, entity)

                ' Commit is reached only if the insert returns normally. If it throws, control
                ' jumps to the Catch block and the work is rolled back.
                trans.Commit()

            Catch ex As Exception
                ' trans is still Nothing if Open or BeginTransaction failed, so there is then
                ' nothing to roll back.
                If Not IsNothing(trans) Then trans.Rollback()
                Throw
            Finally
                ' The transaction is disposed before the connection it belongs to, and both are
                ' disposed whether the insert succeeded or failed.
                If Not IsNothing(trans) Then trans.Dispose()
                If Not IsNothing(con) Then con.Dispose()
            End Try

            Return intResult

        End Function

        ''' <summary>資材マスタ名称ファイルテーブルのデータを追加するSQL</summary>
        Public Function Insert1(ByVal tran As IDbTransaction, ByVal entity As Entity.entityShizaiMasterMeisyoFile) As Integer

            ' The upper bound is inclusive, so this array holds nine parameters, indexes 0 to 8; a
            ' new column needs a larger bound.
            Dim dataSets(8) As IDataParameter

            ' Each name pairs with a placeholder in CreateInsertSQL1 (CD with @CD, and so on).
            ' DelFlg sits at index 6 but is last in the VALUES list, so keep names and
            ' placeholders matched when reordering either one.
            dataSets(0) = Helper.CreateHasSettedParameter("CD", entity.CD)
            dataSets(1) = Helper.CreateHasSettedParameter("Meisyo", entity.Meisyo)
            dataSets(2) = Helper.CreateHasSettedParameter("FileName", entity.FileName)
            dataSets(3) = Helper.CreateHasSettedParameter("ServerName", entity.ServerName)

            ' Date.MinValue marks "no date" and is stored as NULL.
            If entity.TorokuBi = Date.MinValue Then
                dataSets(4) = Helper.CreateHasSettedParameter("TorokuBi", DBNull.Value)
            Else
                dataSets(4) = Helper.CreateHasSettedParameter("TorokuBi", entity.TorokuBi)
            End If

            dataSets(5) = Helper.CreateHasSettedParameter("TorokuUser", entity.TorokuUser)
            ' DelFlg is passed as the entity's Boolean value. Any other reading is left to the
            ' helper and the column type.
            dataSets(6) = Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg)
            If entity.KoshinBi = Date.MinValue Then
                dataSets(7) = Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
            Else
                dataSets(7) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
            End If

            dataSets(8) = Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

            ' The caller's transaction is passed straight through. This overload neither opens,
            ' commits nor rolls back, so the caller owns all three.
            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateInsertSQL1, dataSets)

        End Function

		''' <summary>
		''' Nine columns pair in order with nine placeholders. A new column needs an entry in both
		''' lists and a parameter in the array Insert1 builds.
		''' </summary>
		Private Function CreateInsertSQL1() As String

			Dim sbSQL As New System.Text.StringBuilder
			With sbSQL
				.Append("INSERT INTO 資材マスタ名称ファイル " & vbCrLf)
				.Append("( " & vbCrLf)
				.Append("	CD,                 " & vbCrLf)
				.Append("	名称,               " & vbCrLf)
				.Append("	ファイル名,         " & vbCrLf)
				.Append("	サーバー名,         " & vbCrLf)
				.Append("	登録日,             " & vbCrLf)
				.Append("	登録ユーザ,         " & vbCrLf)
				.Append("	更新日,             " & vbCrLf)
				.Append("	更新ユーザ,         " & vbCrLf)
				.Append("	削除フラグ          " & vbCrLf)
				.Append(") " & vbCrLf)
				.Append("VALUES " & vbCrLf)
				.Append("( " & vbCrLf)
				.Append("	@CD,        " & vbCrLf)
				.Append("	@Meisyo,            " & vbCrLf)
				.Append("	@FileName,          " & vbCrLf)
				.Append("	@ServerName,        " & vbCrLf)
				.Append("	@TorokuBi,          " & vbCrLf)
				.Append("	@TorokuUser,        " & vbCrLf)
				.Append("	@KoshinBi,          " & vbCrLf)
				.Append("	@KoshinUser,        " & vbCrLf)
				.Append("	@DelFlg             " & vbCrLf)
				.Append(") " & vbCrLf)
			End With

			Return sbSQL.ToString()

		End Function

#End Region

#Region "資材マスタ名称ファイルテーブルUPDATE"

        ''' <summary>資材マスタ名称ファイルテーブルのデータを更新する</summary>
        ''' <remarks>トランザクション処理</remarks>
        Public Function Update1(ByVal entity As Entity.entityShizaiMasterMeisyoFile) As Integer

            ' Update1 mirrors Insert1's shape: it opens its own connection, runs the transactional
            ' overload, then commits or rolls back.
            Dim intResult As Integer = 0

            Dim con As IDbConnection = Helper.GetConnection("1", "外堀")

            Dim trans As IDbTransaction = Nothing

            Try
                con.Open()

                trans = con.BeginTransaction(IsolationLevel.ReadCommitted)

                ' If no row has the entity's CD, the UPDATE matches nothing and no row is created.
                ' The value returned is whatever Helper.ExecuteNonQuery reports for that.
                intResult = Update1(trans, entity)

                trans.Commit()

            Catch ex As Exception
                ' trans is still Nothing if Open or BeginTransaction failed, so there is then
                ' nothing to roll back.
                If Not IsNothing(trans) Then trans.Rollback()
                ' Throw without an argument keeps the original stack trace after the rollback.
                Throw
            Finally
                ' These disposals run after Commit or after the Catch block rethrows, so the
                ' connection is released in both cases.
                If Not IsNothing(trans) Then trans.Dispose()
                If Not IsNothing(con) Then con.Dispose()
            End Try

            Return intResult

        End Function

        ''' <summary>資材マスタ名称ファイルテーブルのデータを更新するSQL</summary>
        Public Function Update1(ByVal tran As IDbTransaction, ByVal entity As Entity.entityShizaiMasterMeisyoFile) As Integer

            ' The upper bound is inclusive, so this array holds nine parameters, indexes 0 to 8.
            Dim dataSets(8) As IDataParameter
            ' The parameters are built exactly as in Insert1, so one entity can be saved by either
            ' method without preparing it differently.
            dataSets(0) = Helper.CreateHasSettedParameter("CD", entity.CD)
            dataSets(1) = Helper.CreateHasSettedParameter("Meisyo", entity.Meisyo)
            dataSets(2) = Helper.CreateHasSettedParameter("FileName", entity.FileName)
            dataSets(3) = Helper.CreateHasSettedParameter("ServerName", entity.ServerName)

            ' Date.MinValue marks "no date" and is stored as NULL.
            If entity.TorokuBi = Date.MinValue Then
                dataSets(4) = Helper.CreateHasSettedParameter("TorokuBi", DBNull.Value)
            Else
                dataSets(4) = Helper.CreateHasSettedParameter("TorokuBi", entity.TorokuBi)
            End If

            dataSets(5) = Helper.CreateHasSettedParameter("TorokuUser", entity.TorokuUser)
            ' DelFlg is written on update, so setting it on the entity and calling Update1 marks
            ' the row as deleted or not without removing it.
            dataSets(6) = Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg)

            If entity.KoshinBi = Date.MinValue Then
                dataSets(7) = Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
            Else
                dataSets(7) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
            End If

            dataSets(8) = Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

            ' As with Insert1, this overload uses the caller's transaction and leaves its commit
            ' or rollback to the caller.
            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL1, dataSets)

        End Function

		''' <summary>
		''' SET assigns the name, file name, server name, flag and update stamp. The WHERE clause
		''' picks the row or rows to change by CD.
		''' </summary>
		Private Function CreateUpdateSQL1() As String

			Dim sbSQL As New System.Text.StringBuilder
			With sbSQL
				.Append("UPDATE 資材マスタ名称ファイル         " & vbCrLf)
				.Append("SET " & vbCrLf)
				' CD is both set and matched by @CD, so this statement cannot change an entry's
				' code.
				.Append("	CD         = @CD,          " & vbCrLf)
				.Append("	名称       = @Meisyo,      " & vbCrLf)
				.Append("	ファイル名 = @FileName,    " & vbCrLf)
				.Append("	サーバー名 = @ServerName,  " & vbCrLf)
				' Registration date and user are bound but not in the SET list, so an update keeps
				' their stored values.
				.Append("	削除フラグ = @DelFlg,      " & vbCrLf)
				.Append("	更新日     = @KoshinBi,    " & vbCrLf)
				.Append("	更新ユーザ = @KoshinUser   " & vbCrLf)
				.Append("WHERE " & vbCrLf)
				' Every row whose CD equals @CD is updated. The SELECT lookups, by contrast, read
				' only the first row that matches.
				.Append("	CD         = @CD           " & vbCrLf)
			End With

			Return sbSQL.ToString()

		End Function

#End Region

#Region "資材マスタ名称ファイルテーブルDELETE"

        ''' <summary>資材マスタ名称ファイルテーブルのデータを削除する（全データ削除）</summary>
        Public Function Delete0(ByVal tran As IDbTransaction) As Integer

            ' Delete0 has no WHERE clause and no overload that opens its own transaction, so it
            ' always runs inside a transaction the caller supplies. Paired with Insert1(tran,
            ' entity) in one transaction, it lets the whole table be replaced and committed or
            ' rolled back together.
            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL0)

        End Function

        ''' <summary>資材マスタ名称ファイルテーブルのデータを削除するSQL（全データ削除）</summary>
        Private Function CreateDeleteSQL0() As String

            Dim sbSQL As New System.Text.StringBuilder
            With sbSQL
                .Append("DELETE FROM 資材マスタ名称ファイル " & vbCrLf)
            End With

            ' The statement is the bare DELETE with no condition, so every row in the table is
            ' removed.
            Return sbSQL.ToString()

        End Function

        ''' <summary>資材マスタ名称ファイルテーブルのデータを削除する(主キー指定)</summary>
        ''' <remarks>トランザクション処理</remarks>
        Public Function Delete1(ByVal tran As IDbTransaction, ByVal entity As Entity.entityShizaiMasterMeisyoFile) As Integer

            ' An upper bound of 0 gives an array with one element, for the single CD parameter.
            Dim dataSets(0) As IDataParameter
            ' Only entity.CD is read, so the other fields of the entity have no effect on which
            ' row is deleted.
            dataSets(0) = Helper.CreateHasSettedParameter("@CD", entity.CD)

            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL1, dataSets)

        End Function

        ''' <summary>資材マスタ名称ファイルテーブルのデータを削除するSQL(主キー指定)</summary>
		Private Function CreateDeleteSQL1() As String

			Dim sbSQL As New System.Text.StringBuilder
			With sbSQL
				' The row is removed outright. This differs from setting 削除フラグ through Update1,
				' which keeps the row.
				.Append("DELETE FROM 資材マスタ名称ファイル " & vbCrLf)
				.Append("WHERE " & vbCrLf)
				.Append("	CD = @CD " & vbCrLf)
			End With

			Return sbSQL.ToString()

		End Function
#End Region

    End Class

End Namespace
