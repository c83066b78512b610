' Reads and writes the 雛形工種管理ファイル table through the shared Helper. It can list every row or a
' filtered set in 行番号 order, read one row by 明細つなぎ区分 into an entity, insert, update and delete
' rows, and renumber 行番号 into a gapless sequence. Each public write except Delete1 comes in two
' overloads: one opens its own connection and ReadCommitted transaction, calls the overload that
' takes a transaction, then commits or rolls back and rethrows; the other joins a caller's
' transaction so several writes can commit together. The read methods return Nothing instead of an
' empty table when no rows come back. Private Create...SQL helpers build the SQL text for each
' operation.
Imports System.Text
Imports SytaVan.Entity
Imports MelleRa.DBA
Imports MelleRa
Imports System.Data
Imports System.Data.SqlClient
Imports EvmeFen


Namespace DBA
	Public Class dbaHinagataKosyuKanriFile
		Inherits DataAccessBase

#Region "雛形工種管理ファイル"

		'処理概要：ページング機能なしにDictionaryTableからユーザーデータを取得する
		'　　　　　を設定して取得する
		'パラメータ：なし
		'戻り値：(DictionaryTableオブジェクト)名称コンボデータ
#Region "条件なし"
		'処理概要：ページング機能なしにDictionaryTableからユーザーデータを取得する
		'　　　　　を設定して取得する
		'パラメータ：なし
		'戻り値：(DictionaryTableオブジェクト)名称コンボデータ
		Public Function SelectListData() As DataTable


			'Connection
			Dim Connection As IDbConnection = Helper.GetConnection(Helper.MyDB)

			'SQL文字列の設定()
			Dim SQL_String As String = CreateListDataSQL()

			'ユーザーデータを取得する

			Dim ds As DataSet
			ds = MelleRa.DBA.Helper.ExecuteDataset(Connection, CommandType.Text, SQL_String)

			' When the query finds no rows this returns Nothing rather than an empty DataTable, so
			' callers must test for Nothing before binding or looping.
			If IsNothing(ds) Then
				Return Nothing
			End If

			If IsNothing(ds.Tables(0)) Then
				Return Nothing
			End If
			If ds.Tables(0).Rows.Count = 0 Then
				Return Nothing
			End If
			Return ds.Tables(0)

		End Function
		'処理概要：ページング機能なしにDictionaryTableからユーザーデータを取得する
		'　　　　　を作成する
		'パラメータ：なし
		'戻り値：(StringBuilderオブジェクト)SQL文字列
		Private Function CreateListDataSQL() As String
			' No Where clause is used, so this list also includes rows whose 明細つなぎ区分 is empty,
			' which SelectListData2 leaves out.
			Dim stb As New StringBuilder
			With stb
				.Append("Select " & vbCrLf)
				.Append("	*    " & vbCrLf)
				.Append("From " & vbCrLf)
				.Append("	雛形工種管理ファイル " & vbCrLf)
				.Append("Order By " & vbCrLf)
				' Rows come back in 行番号 order, the display order, as in the other 管理 lists.
				.Append("	行番号 " & vbCrLf)
			End With
			Return stb.ToString
		End Function
#End Region
#Region "条件あり"
		'処理概要：ページング機能なしにDictionaryTableからユーザーデータを取得する
		'　　　　　を作成する
		'パラメータ：なし
		'戻り値：(DataSetオブジェクト)名称コンボデータ
		Public Function SelectListData2(ByVal strMeisaiTsunagiKubun As String, strMeisyo As String) As DataTable
			'検索用パラメタテスト
			Dim ArySearch As ArrayList = New ArrayList
			' ParamController gathers parameters into ArySearch while CreateListDataSQL2 builds
			' the SQL, so only conditions that were actually appended get a parameter.
			Dim clsParam As ParamController = New ParamController
			'Connection
			Dim Connection As IDbConnection = Helper.GetConnection(Helper.MyDB)

			'SQL文字列の設定()
			Dim SQL_String As String = CreateListDataSQL2(strMeisaiTsunagiKubun, strMeisyo, ArySearch, clsParam)

			Dim ds As DataSet
			Dim AryParam(0) As IDataParameter
			' This must run after CreateListDataSQL2, because ArySearch holds nothing until the
			' SQL has been built; every @name in the SQL then has a matching parameter.
			clsParam.ConvArrayToParam(ArySearch, AryParam)

			ds = MelleRa.DBA.Helper.ExecuteDataset(Connection, CommandType.Text, SQL_String, AryParam)

			If IsNothing(ds) Then
				Return Nothing
			End If

			If IsNothing(ds.Tables(0)) Then
				Return Nothing
			End If
			If ds.Tables(0).Rows.Count = 0 Then
				Return Nothing
			End If
			Return ds.Tables(0)

		End Function


		'処理概要：ページング機能なしにDictionaryTableからユーザーデータを取得する
		'　　　　　を作成する
		'パラメータ：なし
		'戻り値：(StringBuilderオブジェクト)SQL文字列
		Private Function CreateListDataSQL2(ByVal strMeisaiTsunagiKubun As String, strMeisyo As String, ByRef ArySearch As ArrayList, ByRef clsParam As ParamController) As String
			Dim stb As New StringBuilder
			With stb
				.Append("Select              " & vbCrLf)
				.Append("   *          " & vbCrLf)
				.Append("From " & vbCrLf)
				.Append("	雛形工種管理ファイル     " & vbCrLf)
				.Append("Where " & vbCrLf)
				' This base condition is always present, so each optional filter below can start
				' with AND. It also drops rows with an empty key, and rows with a NULL key,
				' because NULL <> '' is not true in SQL.
				.Append("	明細つなぎ区分 <> ''  " & vbCrLf)

				' VB string comparison treats Nothing as equal to "", so both Nothing and an empty
				' argument skip this filter.
				If strMeisaiTsunagiKubun <> "" Then
					.Append(" AND " & vbCrLf)
					.Append("	明細つなぎ区分 = @strMeisaiTsunagiKubun  " & vbCrLf)
					clsParam.AttachParameter(ArySearch, "@strMeisaiTsunagiKubun", strMeisaiTsunagiKubun)
				End If

				If strMeisyo <> "" Then
					.Append(" AND " & vbCrLf)
					.Append("	雛形名称 LIKE @strMeisyo  " & vbCrLf)
					' The value is wrapped for a contains-match: 基礎 becomes %基礎%, which matches
					' any name containing it. A % or _ inside strMeisyo also acts as a wildcard.
					clsParam.AttachParameter(ArySearch, "@strMeisyo", "%" & strMeisyo & "%")
				End If
				' The filtered list is in 行番号 order, like the unfiltered list.
				.Append("   ORDER BY " & vbCrLf)
				.Append("   行番号     " & vbCrLf)


			End With
			Return stb.ToString
		End Function

#End Region
		'処理概要：ユーザーデータを取得する
		'　　　　　を設定して取得する
		'パラメータ：ユーザーコード
		'戻り値：Entityオブジェクト
#Region "スマート雛形選択時"
		'処理概要：ユーザーデータを取得する
		'　　　　　を設定して取得する
		'パラメータ：ユーザーコード
		'戻り値：Entityオブジェクト
		Public Function SelectUserData2(ByVal strMeisaiTsunagiKubun As String) As entityHinagataKosyuKanriFile


			'パラメータの設定
			Dim AryParam(0) As IDataParameter
			AryParam(0) = Helper.CreateHasSettedParameter("@strMeisaiTsunagiKubun", strMeisaiTsunagiKubun)

			'Connection
			Dim Connection As IDbConnection = Helper.GetConnection(Helper.MyDB)

			'SQL文字列の設定()
			Dim SQL_String As String = CreateUserDataSQL2()

			'ユーザーデータを取得する
			Dim ds As DataSet
			' The single @strMeisaiTsunagiKubun parameter fills the equality test in
			' CreateUserDataSQL2.
			ds = Helper.ExecuteDataset(Connection, CommandType.Text, SQL_String, AryParam)

			If IsNothing(ds) Then
				Return Nothing
			End If

			If IsNothing(ds.Tables(0)) Then
				Return Nothing
			End If
			' If no row matches, the result is Nothing. If several rows match,
			' ConvertDataSetToEntity1 reads only the first one, which is the row with the lowest
			' 行番号 because of the ORDER BY.
			If ds.Tables(0).Rows.Count = 0 Then
				Return Nothing
			End If

			'Entityオブジェクトへの格納
			Return ConvertDataSetToEntity1(ds.Tables(0))

		End Function

		'処理概要：ユーザーデータを取得する
		'　　　　　を作成する
		'パラメータ：なし
		'戻り値：(StringBuilderオブジェクト)SQL文字列
		Private Function CreateUserDataSQL2() As String
			Dim stb As New StringBuilder
			With stb
				.Append("Select              " & vbCrLf)
				.Append("	*          " & vbCrLf)
				.Append("From " & vbCrLf)
				.Append("	雛形工種管理ファイル " & vbCrLf)
				.Append("Where " & vbCrLf)
				.Append("	明細つなぎ区分 = @strMeisaiTsunagiKubun " & vbCrLf)
				.Append("ORDER BY " & vbCrLf)
				.Append("   行番号     " & vbCrLf)
			End With
			Return stb.ToString
		End Function

		'処理概要：DataSetオブジェクトをEntityオブジェクトに変換する
		'パラメータ：(DataSetオブジェクト)ユーザーデータ
		'戻り値：Entityオブジェクト
		Private Function ConvertDataSetToEntity1(ByVal dt As DataTable) As entityHinagataKosyuKanriFile

			Dim entity As New entityHinagataKosyuKanriFile
			Dim dr As DataRow
			With entity
				' Only row 0 is converted. SelectUserData2 has already returned Nothing for an
				' empty table, so this row exists.
				dr = dt.Rows(0)

				' If ConvNullToString gives "" for a NULL column, CInt("") throws
				' InvalidCastException. So a NULL 行番号 or 明細つなぎ区分 raises an error rather than
				' becoming zero, and CDate below behaves the same for NULL dates.
				.GyoNo = CInt(Converter.ConvNullToString(dr("行番号"), ""))
				.MeisaiTsunagiKubun = CInt(Converter.ConvNullToString(dr("明細つなぎ区分"), ""))
				.HinagataMeisyo = Converter.ConvNullToString(dr("雛形名称"), "")
				.TorokuBi = CDate(Converter.ConvNullToString(dr("登録日付"), ""))
				.KoshinBi = CDate(Converter.ConvNullToString(dr("更新日"), ""))
				.TorokuUser = Converter.ConvNullToString(dr("登録ユーザ"), "")
				.KoshinUser = Converter.ConvNullToString(dr("更新ユーザ"), "")


			End With

			Return entity
		End Function


		'処理概要：ユーザーデータを追加する
		'パラメータ：Entityオブジェクト
		'戻り値：1:処理成功時
		'　　　　0:処理失敗時

		Public Function Insert1(ByVal entity As entityHinagataKosyuKanriFile,
																   ByRef strID_W As Integer) As Integer

			Dim rtnValue As Integer = 0
			Dim Connection = Helper.GetConnection(Helper.MyDB)
			Dim Transaction As IDbTransaction = Nothing

			Try
				Connection.Open()
				' The transaction opened here is handed to the other Insert1 overload. Commit is
				' reached only if that insert did not throw.
				Transaction = Connection.BeginTransaction(IsolationLevel.ReadCommitted)

				rtnValue = Insert1(Transaction, entity)

				'コミット
				Transaction.Commit()
			Catch ex As Exception
				'ロールバック
				If Not IsNothing(Transaction) Then Transaction.Rollback()
				' Throw rethrows the original exception with its stack, so rtnValue is returned
				' only after a successful commit.
				Throw
			Finally
				' Finally runs on both the success path and the error path. The transaction is
				' disposed before its connection.
				If Not IsNothing(Transaction) Then Transaction.Dispose()
				If Not IsNothing(Connection) Then Connection.Dispose()
			End Try

			Return rtnValue
		End Function

		'処理概要：ユーザーデータを追加する
		'パラメータ：Entityオブジェクト
		'戻り値：1:処理成功時
		'　　　　0:処理失敗時
		Public Function Insert1(ByVal tran As IDbTransaction,
																	 ByVal entity As entityHinagataKosyuKanriFile) As Integer

			'パラメータの設定
			Dim AryParam(6) As IDataParameter
			AryParam(0) = Helper.CreateHasSettedParameter("GyoNo", entity.GyoNo)
			AryParam(1) = Helper.CreateHasSettedParameter("MeisaiTsunagiKubun", entity.MeisaiTsunagiKubun)
			AryParam(2) = Helper.CreateHasSettedParameter("HinagataMeisyo", entity.HinagataMeisyo)
			AryParam(3) = Helper.CreateHasSettedParameter("TorokuBi", entity.TorokuBi)

			' For a Date, Nothing is DateTime.MinValue, so an unset KoshinBi is sent as DBNull and
			' stored as NULL in 更新日. TorokuBi has no such check and is sent as it stands.
			If entity.KoshinBi <> Nothing Then
				AryParam(4) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
			Else
				AryParam(4) = Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
			End If
			AryParam(5) = Helper.CreateHasSettedParameter("@TorokuUser", entity.TorokuUser)
			AryParam(6) = Helper.CreateHasSettedParameter("@KoshinUser", entity.KoshinUser)

			'　更新件数を返す
			Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateInsertSQL1(), AryParam)
		End Function

		'処理概要：ユーザーデータを追加する
		'　　　　　を作成する
		'パラメータ：なし
		'戻り値：(StringBuilderオブジェクト)SQL文字列
		Private Function CreateInsertSQL1() As String
			Dim stb As New StringBuilder
			With stb
				' The column list and the VALUES list pair up by position. A new column needs an
				' entry in both lists in the same place, plus a parameter in Insert1.
				.Append("INSERT INTO 雛形工種管理ファイル " & vbCrLf)
				.Append("( " & vbCrLf)
				.Append("	行番号,                       " & vbCrLf)
				.Append("	明細つなぎ区分,               " & vbCrLf)
				.Append("	雛形名称,                     " & vbCrLf)
				.Append("	登録日付,                     " & vbCrLf)
				.Append("   更新日,                       " & vbCrLf)
				.Append("   登録ユーザ,                   " & vbCrLf)
				.Append("   更新ユーザ                    " & vbCrLf)
				.Append(") " & vbCrLf)
				.Append("VALUES " & vbCrLf)
				.Append("( " & vbCrLf)
				.Append("	@GyoNo,                       " & vbCrLf)
				.Append("	@MeisaiTsunagiKubun,          " & vbCrLf)
				.Append("	@HinagataMeisyo,              " & vbCrLf)
				.Append("	@TorokuBi,                    " & vbCrLf)
				.Append("   @KoshinBi,                    " & vbCrLf)
				.Append("   @TorokuUser,                   " & vbCrLf)
				.Append("   @KoshinUser                   " & vbCrLf)
				.Append(") " & vbCrLf)
			End With
			Return stb.ToString
		End Function
#End Region

		'処理概要：ユーザーデータを更新する
		'パラメータ：Entityオブジェクト
		'戻り値：1:処理成功時
		'　　　　0:処理失敗時
		Public Function Update1(ByVal entity As entityHinagataKosyuKanriFile,
																		  ByVal blnKoshin As Boolean) As Integer
			Dim rtnValue As Integer = 0
			Dim Connection = Helper.GetConnection(Helper.MyDB)
			Dim Transaction As IDbTransaction = Nothing

			Try
				Connection.Open()
				' This follows the same pattern as Insert1: a private transaction, commit on
				' success, and rollback then rethrow on error.
				Transaction = Connection.BeginTransaction(IsolationLevel.ReadCommitted)

				rtnValue = Update1(Transaction, entity, blnKoshin)

				'コミット
				Transaction.Commit()
			Catch ex As Exception
				'ロールバック
				If Not IsNothing(Transaction) Then Transaction.Rollback()
				Throw
			Finally
				If Not IsNothing(Transaction) Then Transaction.Dispose()
				If Not IsNothing(Connection) Then Connection.Dispose()
			End Try

			Return rtnValue

		End Function

		'処理概要：ユーザーデータを更新する
		'　　　　　を作成する
		'パラメータ：なし
		'戻り値：(StringBuilderオブジェクト)SQL文字列
		Public Function Update1(ByVal tran As IDbTransaction,
																	ByVal entity As entityHinagataKosyuKanriFile,
																	ByVal blnKoshin As Boolean) As Integer


			'パラメータの設定
			Dim AryParam(6) As IDataParameter
			AryParam(0) = Helper.CreateHasSettedParameter("GyoNo", entity.GyoNo)
			AryParam(1) = Helper.CreateHasSettedParameter("MeisaiTsunagiKubun", entity.MeisaiTsunagiKubun)
			AryParam(2) = Helper.CreateHasSettedParameter("HinagataMeisyo", entity.HinagataMeisyo)
			AryParam(3) = Helper.CreateHasSettedParameter("TorokuBi", entity.TorokuBi)

			' As in Insert1, a default Date becomes DBNull, so 更新日 is set to NULL when blnKoshin
			' adds it to the SET list.
			If entity.KoshinBi <> Nothing Then
				AryParam(4) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
			Else
				AryParam(4) = Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
			End If
			AryParam(5) = Helper.CreateHasSettedParameter("@TorokuUser", entity.TorokuUser)
			AryParam(6) = Helper.CreateHasSettedParameter("@KoshinUser", entity.KoshinUser)

			'　更新件数を返す
			Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL1(blnKoshin), AryParam)

		End Function

		'処理概要：ユーザーデータを更新する
		'　　　　　を設定する
		'パラメータ：なし
		'戻り値：(StringBuilderオブジェクト)SQL文字列
		Private Function CreateUpdateSQL1(ByVal blnKoshin As Boolean) As String
			Dim stb As New StringBuilder
			With stb
				.Append("UPDATE 雛形工種管理ファイル                " & vbCrLf)
				.Append("SET " & vbCrLf)
				.Append("	行番号           = @GyoNo,              " & vbCrLf)

				' When blnKoshin is True, 更新日 and 更新ユーザ are also overwritten; when it is False
				' they keep their stored values. These lines end with commas, so they must stay
				' before 雛形名称, the last item, which has none.
				If blnKoshin Then
					.Append("   更新日             = @KoshinBi, " & vbCrLf)
					.Append("   更新ユーザ         = @KoshinUser, " & vbCrLf)
				End If

				.Append("	雛形名称         = @HinagataMeisyo     " & vbCrLf)
				.Append("WHERE " & vbCrLf)
				' Rows are found by 明細つなぎ区分, which is never itself changed here. 登録日付 and 登録ユーザ
				' are never updated, and every row sharing the key receives the same values.
				.Append("	明細つなぎ区分 = @MeisaiTsunagiKubun    " & vbCrLf)

			End With
			Return stb.ToString
		End Function

#Region "DELETE"
		'処理概要：ユーザーデータを削除する
		'パラメータ：Entityオブジェクト
		'戻り値：1:処理成功時
		'　　　　0:処理失敗時
		Public Function Delete1(ByVal tran As IDbTransaction,
																       ByVal entity As entityHinagataKosyuKanriFile) As Integer

			'パラメータの設定
			Dim AryParam(0) As IDataParameter
			' Delete1 has no overload that opens its own transaction, so the caller must supply
			' one and commit it. Every row with this 明細つなぎ区分 is removed.
			AryParam(0) = Helper.CreateHasSettedParameter("@MeisaiTsunagiKubun", entity.MeisaiTsunagiKubun)

			'　更新件数を返す
			Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL1(), AryParam)
		End Function

		'処理概要：ユーザーデータを削除する
		'　　　　　を作成する
		'パラメータ：なし
		'戻り値：(StringBuilderオブジェクト)SQL文字列
		Private Function CreateDeleteSQL1() As String
			Dim stb As New StringBuilder
			With stb
				.Append("DELETE FROM 雛形工種管理ファイル " & vbCrLf)
				.Append("WHERE " & vbCrLf)
				.Append("	明細つなぎ区分 = @MeisaiTsunagiKubun " & vbCrLf)
			End With
			Return stb.ToString
		End Function
#End Region

#Region "行番号更新"
		'処理概要：ユーザーデータを更新する
		'パラメータ：なし
		'戻り値：1:処理成功時
		'　　　　0:処理失敗時
		Public Function Update2() As Integer
			Dim rtnValue As Integer = 0
			Dim Connection = Helper.GetConnection(Helper.MyDB)
			Dim Transaction As IDbTransaction = Nothing

			Try
				Connection.Open()
				' This follows the same pattern as the other wrappers: the renumbering runs and
				' commits as one unit or rolls back as a whole.
				Transaction = Connection.BeginTransaction(IsolationLevel.ReadCommitted)

				rtnValue = Update2(Transaction)

				'コミット
				Transaction.Commit()
			Catch ex As Exception
				'ロールバック
				If Not IsNothing(Transaction) Then Transaction.Rollback()
				Throw
			Finally
				If Not IsNothing(Transaction) Then Transaction.Dispose()
				If Not IsNothing(Connection) Then Connection.Dispose()
			End Try

			Return rtnValue

		End Function

		'処理概要：ユーザーデータを更新する
		'　　　　　を更新する
		'パラメータ：なし
		'戻り値：1:処理成功時
		'　　　　0:処理失敗時
		Public Function Update2(ByVal tran As IDbTransaction) As Integer

			'　更新件数を返す
			Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL2())
		End Function

		'処理概要：ユーザーデータを更新する
		'　　　　　を作成する
		'パラメータ：なし
		'戻り値：(StringBuilderオブジェクト)SQL文字列
		Private Function CreateUpdateSQL2() As String
			Dim stb As New StringBuilder
			With stb
				.Append("UPDATE 雛形工種管理ファイル   " & vbCrLf)
				' 行番号 is rewritten as 1..n in its current order: rows numbered 3, 7 and 10 become
				' 1, 2 and 3, closing gaps such as those a delete leaves. Rows with equal 行番号 are
				' numbered in an order SQL does not fix. The return value is the number of rows
				' updated.
				.Append("SET    行番号 = 新行番号   " & vbCrLf)
				.Append("FROM   雛形工種管理ファイル,   " & vbCrLf)
				.Append(" ( SELECT    " & vbCrLf)
				.Append("      明細つなぎ区分,ROW_NUMBER() OVER (ORDER BY 行番号 ) AS 新行番号 ,行番号   " & vbCrLf)
				.Append("      FROM 雛形工種管理ファイル   " & vbCrLf)
				.Append(" ) AS 更新用   " & vbCrLf)
				' The join matches rows by 明細つなぎ区分, so each row gets its own new number only while
				' that column is unique across the table.
				.Append("WHERE 雛形工種管理ファイル.明細つなぎ区分 = 更新用.明細つなぎ区分  " & vbCrLf)
			End With
			Return stb.ToString
		End Function
#End Region

#End Region

	End Class
End Namespace
