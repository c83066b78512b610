' Reads and writes rows of the 見積仕様管理ファイル table over a SQL Server connection obtained from
' Helper.GetConnection. Each private builder returns SQL text that its caller pairs with a
' parameter array, so the parameter names set there must match the placeholders the builder emits.
' Insert, Update and Update2 each come in two forms: one opens its own connection and
' ReadCommitted transaction, and the other runs inside a transaction the caller supplies. Delete
' exists only in the transaction form, so it always runs inside a caller-owned transaction. Reads
' return Nothing rather than an empty table when no row matches.
Imports EvmeFen
Imports System.Text
Imports SytaVan.Entity
Imports MelleRa.DBA

Namespace DBA
	Public Class dbaMitsumoriShiyoKanri
		Inherits MelleRa.DBA.DataAccessBase

		''' <summary>
		''' 検索処理
		''' </summary>
		Public Function SelectListData(ByVal strGyoNo As String, ByVal strPatternMeisyo As String) As DataTable

			Dim ds As DataSet
			Dim params(1) As IDataParameter
			' Both parameters are always created, but the SQL only references those whose filter
			' text is non-empty, so an unused parameter is harmless.
			params(0) = Helper.CreateHasSettedParameter("@GyoNo", strGyoNo)
			' The name is wrapped for a substring match, e.g. "abc" becomes "%abc%" and matches
			' any パターン名称 containing abc.
			params(1) = Helper.CreateHasSettedParameter("@PatternMeisyo", "%" & strPatternMeisyo & "%")

			ds = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), _
													CommandType.Text, _
													CreateListDataSQL(strGyoNo, strPatternMeisyo), _
													params)

			' Callers get Nothing instead of a zero-row table, so they must test for Nothing
			' before reading rows.
			If IsNothing(ds) = True OrElse IsNothing(ds.Tables(0)) = True OrElse ds.Tables(0).Rows.Count = 0 Then
				Return Nothing
			End If

			Return ds.Tables(0)

		End Function

		''' <summary>
		''' 仕様管理データ検索クエリー
		''' </summary>
		Private Function CreateListDataSQL(ByVal strGyoNo As String, ByVal strPatternMeisyo As String) As String

			Dim strSql As New StringBuilder

			With strSql
				.Append("Select " & vbCrLf)
				.Append("" & vbTab & "*    " & vbCrLf)
				.Append("From " & vbCrLf)
				.Append("" & vbTab & "見積仕様管理ファイル " & vbCrLf)
				.Append("Where " & vbCrLf)
				' This always-present condition lets every optional filter below start with "And"
				' without special-casing the first one.
				.Append("" & vbTab & "行番号 <> '' " & vbCrLf)
				' An empty argument drops its filter entirely, so passing "" for both returns
				' every row with a non-empty 行番号.
				If strGyoNo <> "" Then
					.Append("And " & vbCrLf)
					.Append("" & vbTab & "行番号 = @GyoNo " & vbCrLf)
				End If
				If strPatternMeisyo <> "" Then
					.Append("And " & vbCrLf)
					.Append("" & vbTab & "パターン名称 like @PatternMeisyo " & vbCrLf)
				End If
				' Rows come back in 行番号 order, which decides which row SelectUserData treats as
				' the first.
				.Append("Order By " & vbCrLf)
				.Append("" & vbTab & "行番号  " & vbCrLf)

			End With

			Return strSql.ToString

		End Function

		''' <summary>
		''' 単一検索処理
		''' </summary>
		Public Function SelectUserData(ByVal strGyoNo As String) As Entity.entityMitsumoriShiyoKanri

			Dim ds As DataSet
			Dim params(0) As IDataParameter
			params(0) = Helper.CreateHasSettedParameter("@GyoNo", strGyoNo)

			' Reuses the list query with an empty pattern, so only the 行番号 filter applies; if
			' strGyoNo is also "", every row matches and the lowest 行番号 row is returned.
			ds = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), CommandType.Text, CreateListDataSQL(strGyoNo, ""), params)
			If IsNothing(ds) = True OrElse IsNothing(ds.Tables(0)) = True OrElse ds.Tables(0).Rows.Count = 0 Then
				Return Nothing
			End If

			Return ConvertDataSetToEntity(ds.Tables(0))

		End Function

		''' <summary>
		''' データセットをエンティティに変換
		''' </summary>
		Private Function ConvertDataSetToEntity(ByVal dt As DataTable) As entityMitsumoriShiyoKanri

			Dim entity As New SytaVan.Entity.entityMitsumoriShiyoKanri
			With entity
				' Only the first row is mapped; any further rows in the table are ignored.
				Dim dr As DataRow = dt.Rows(0)

				' A NULL numeric column becomes the string "0" and therefore the integer 0.
				.GyoNo = CInt(Converter.ConvNullToString(dr("行番号"), "0"))
				.MeisaiTsunagiKbn = CInt(Converter.ConvNullToString(dr("明細つなぎ区分"), "0"))
				.PatternMei = Converter.ConvNullToString(dr("パターン名称"), "")
				' A NULL date column leaves the default Date value, which Insert treats as unset.
				If IsDBNull(dr("登録日")) = False Then
					' The value is converted to text and parsed back with CDate, so it depends on
					' the current culture's date format round-tripping.
					.TorokuBi = CDate(Converter.ConvNullToString(dr("登録日"), ""))
				End If
				If IsDBNull(dr("更新日")) = False Then
					.KoshinBi = CDate(Converter.ConvNullToString(dr("更新日"), ""))
				End If
				.TorokuUser = Converter.ConvNullToString(dr("登録ユーザ"), "")
				.KoshinUser = Converter.ConvNullToString(dr("更新ユーザ"), "")

			End With

			Return entity

		End Function

		''' <summary>
		''' 登録処理
		''' </summary>
		Public Function Insert(ByVal entity As entityMitsumoriShiyoKanri) As Integer

			Dim ret As Integer = 0
			' This overload owns the connection and transaction: it commits only if the inner
			' Insert succeeds, otherwise rolls back and rethrows the original exception.
			Dim conn As IDbConnection = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)

			Dim tran As IDbTransaction = Nothing
			Try
				conn.Open()
				tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)
				ret = Insert(tran, entity)
				tran.Commit()
			Catch ex As Exception
				If IsNothing(tran) = False Then
					tran.Rollback()
				End If
				Throw
			Finally
				' Disposal runs on both paths; tran may still be Nothing if Open or
				' BeginTransaction failed.
				If IsNothing(tran) = False Then
					tran.Dispose()
				End If
				If IsNothing(conn) = False Then
					conn.Dispose()
				End If
			End Try

			Return ret
		End Function

		''' <summary>
		''' 登録処理
		''' </summary>
		Public Function Insert(ByVal tran As IDbTransaction, ByVal entity As entityMitsumoriShiyoKanri) As Integer

			Dim params(8) As IDataParameter

			params(0) = Helper.CreateHasSettedParameter("@GyoNo", entity.GyoNo)
			params(1) = Helper.CreateHasSettedParameter("@MeisaiTsunagiKbn", entity.MeisaiTsunagiKbn)
			params(3) = Helper.CreateHasSettedParameter("@PatternMei", entity.PatternMei)

			' The time-only literal equals the default Date value, so an entity whose date was
			' never set writes NULL instead of that default.
			If entity.TorokuBi <> #12:00:00 AM# Then
				params(4) = Helper.CreateHasSettedParameter("@TorokuBi", entity.TorokuBi)
			Else
				params(4) = Helper.CreateHasSettedParameter("@TorokuBi", DBNull.Value)
			End If

			If entity.KoshinBi <> #12:00:00 AM# Then
				params(6) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
			Else
				params(6) = Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
			End If

			params(7) = Helper.CreateHasSettedParameter("@TorokuUser", entity.TorokuUser)
			params(8) = Helper.CreateHasSettedParameter("@KoshinUser", entity.KoshinUser)

			' Returns the affected row count reported by ExecuteNonQuery.
			Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateInsertSQL(), params)
		End Function

		''' <summary>
		''' 見積仕様管理ファイル登録クエリー
		''' </summary>
		Private Function CreateInsertSQL() As String
			Dim strSql As New StringBuilder

			With strSql
				.Append("INSERT INTO 見積仕様管理ファイル " & vbCrLf)
				.Append("( " & vbCrLf)
				.Append(" 行番号,  " & vbCrLf)
				.Append(" 明細つなぎ区分,  " & vbCrLf)
				.Append(" パターン名称,  " & vbCrLf)
				.Append(" 登録日,  " & vbCrLf)
				.Append(" 更新日,  " & vbCrLf)
				.Append(" 登録ユーザ,  " & vbCrLf)
				.Append(" 更新ユーザ  " & vbCrLf)
				.Append(") " & vbCrLf)
				.Append("VALUES " & vbCrLf)
				.Append("( " & vbCrLf)
				.Append(" @GyoNo,  " & vbCrLf)
				.Append(" @MeisaiTsunagiKbn,  " & vbCrLf)
				.Append(" @PatternMei,  " & vbCrLf)
				.Append(" @TorokuBi,  " & vbCrLf)
				.Append(" @KoshinBi,  " & vbCrLf)
				.Append(" @TorokuUser,  " & vbCrLf)
				.Append(" @KoshinUser  " & vbCrLf)
				.Append(") " & vbCrLf)
			End With

			Return strSql.ToString
		End Function

		''' <summary>
		''' 削除処理
		''' </summary>
		Public Function Delete(ByVal tran As IDbTransaction, ByVal entity As entityMitsumoriShiyoKanri) As Integer

			Dim params(1) As IDataParameter

			params(0) = Helper.CreateHasSettedParameter("@GyoNo", entity.GyoNo)
			params(1) = Helper.CreateHasSettedParameter("@MeisaiTsunagiKbn", entity.MeisaiTsunagiKbn)

			' The returned count can exceed one, because the WHERE clause removes every row
			' sharing the given 明細つなぎ区分.
			Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL(), params)

		End Function

		''' <summary>
		''' 見積仕様管理ファイル削除クエリー
		''' </summary>
		Private Function CreateDeleteSQL() As String

			Dim strsql As New StringBuilder

			With strsql
				.Append("DELETE FROM 見積仕様管理ファイル " & vbCrLf)
				.Append("WHERE " & vbCrLf)
				' Rows are matched on 明細つなぎ区分 alone; 行番号 plays no part in which rows are deleted.
				.Append("" & vbTab & "明細つなぎ区分 = @MeisaiTsunagiKbn " & vbCrLf)
			End With
			Return strsql.ToString

		End Function

		''' <summary>
		''' 更新処理
		''' </summary>
		''' <param name="entity">エンティティ</param>
		''' <param name="blnKoshin">更新時の時true</param>
		''' <returns>件数</returns>
		''' <remarks>更新処理</remarks>
		Public Function Update(ByVal entity As entityMitsumoriShiyoKanri, ByVal blnKoshin As Boolean) As Integer

			Dim ret As Integer = 0
			' Same connection and transaction handling as the self-contained Insert, committing
			' only after the inner Update returns.
			Dim conn As IDbConnection = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)

			Dim tran As IDbTransaction = Nothing
			Try
				conn.Open()
				tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)
				ret = Update(tran, entity, blnKoshin)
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

			Return ret

		End Function

		''' <summary>
		''' 更新処理
		''' </summary>
		''' <param name="tran">トランザクション処理</param>
		''' <param name="entity">エンティティ</param>
		''' <returns>件数</returns>
		''' <remarks>更新処理</remarks>
		Public Function Update(ByVal tran As IDbTransaction, ByVal entity As entityMitsumoriShiyoKanri, ByVal blnKoshin As Boolean) As Integer
			Dim params(9) As IDataParameter

			params(0) = Helper.CreateHasSettedParameter("@GyoNo", entity.GyoNo)
			params(1) = Helper.CreateHasSettedParameter("@MeisaiTsunagiKbn", entity.MeisaiTsunagiKbn)
			params(3) = Helper.CreateHasSettedParameter("@PatternMei", entity.PatternMei)
			' Date parameters follow the same default-Date-to-NULL rule as Insert, though 登録日 is
			' never written by the UPDATE text.
			If entity.TorokuBi <> #12:00:00 AM# Then
				params(4) = Helper.CreateHasSettedParameter("@TorokuBi", entity.TorokuBi)
			Else
				params(4) = Helper.CreateHasSettedParameter("@TorokuBi", DBNull.Value)
			End If

			If entity.KoshinBi <> #12:00:00 AM# Then
				params(6) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
			Else
				params(6) = Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
			End If

			params(7) = Helper.CreateHasSettedParameter("@TorokuUser", entity.TorokuUser)
			params(8) = Helper.CreateHasSettedParameter("@KoshinUser", entity.KoshinUser)

			' blnKoshin only changes the SQL text; the parameter array is built the same way
			' either way.
			Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL(blnKoshin), params)

		End Function

		''' <summary>
		''' 更新クエリー
		''' </summary>
		''' <param name="blnKoshin">更新時はTrue登録時はFalse</param>
		Private Function CreateUpdateSQL(ByVal blnKoshin As Boolean) As String
			Dim strSql As New StringBuilder

			With strSql
				.Append("UPDATE 見積仕様管理ファイル        " & vbCrLf)
				.Append("SET " & vbCrLf)
				' When True, 更新日 and 更新ユーザ are also overwritten; when False only 行番号 and パターン名称
				' change, leaving the audit columns as stored.
				If blnKoshin = True Then
					.Append(" 更新日             = @KoshinBi, " & vbCrLf)
					.Append(" 更新ユーザ         = @KoshinUser, " & vbCrLf)
				End If
				.Append(" 行番号          = @GyoNo, " & vbCrLf)
				.Append(" パターン名称         = @PatternMei " & vbCrLf)
				.Append("WHERE " & vbCrLf)
				' Every row with this 明細つなぎ区分 receives the same new 行番号 and パターン名称.
				.Append("" & vbTab & "明細つなぎ区分              = @MeisaiTsunagiKbn          " & vbCrLf)
			End With

			Return strSql.ToString

		End Function

		''' <summary>
		''' 行番号採番
		''' </summary>
		Public Function Update2() As Integer
			Dim ret As Integer = 0
			Dim conn As IDbConnection = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)

			Dim tran As IDbTransaction = Nothing
			Try
				conn.Open()
				tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)
				' Takes no input; the whole table is renumbered within this one committed
				' transaction.
				ret = Update2(tran)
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

			Return ret

		End Function

		''' <summary>
		''' 行番号採番
		''' </summary>
		''' <param name="tran">トランザクション処理</param>
		''' <returns>件数</returns>
		''' <remarks>更新処理</remarks>
		Public Function Update2(ByVal tran As IDbTransaction) As Integer

			' No parameters are passed because the renumbering SQL is fixed text.
			Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL2())

		End Function

		''' <summary>
		''' 行番号更新クエリー
		''' </summary>
		Private Function CreateUpdateSQL2() As String
			Dim strSql As New StringBuilder

			With strSql
				.Append("UPDATE 見積仕様管理ファイル   " & vbCrLf)
				.Append("SET    行番号 = 新行番号   " & vbCrLf)
				.Append("FROM   見積仕様管理ファイル,   " & vbCrLf)
				.Append(" ( SELECT    " & vbCrLf)
				' ROW_NUMBER assigns consecutive numbers from 1 in current 行番号 order, e.g. rows
				' numbered 3, 7 and 10 become 1, 2 and 3, closing gaps left by deletions.
				.Append("      明細つなぎ区分,ROW_NUMBER() OVER (ORDER BY 行番号 ) AS 新行番号 ,行番号   " & vbCrLf)
				.Append("      FROM 見積仕様管理ファイル   " & vbCrLf)
				.Append(" ) AS 更新用   " & vbCrLf)
				' Each row is joined back to its new number through 明細つなぎ区分, so the new 行番号 is
				' looked up by that column rather than by the old 行番号.
				.Append("WHERE 見積仕様管理ファイル.明細つなぎ区分 = 更新用.明細つなぎ区分  " & vbCrLf)
			End With

			Return strSql.ToString

		End Function

	End Class
End Namespace
