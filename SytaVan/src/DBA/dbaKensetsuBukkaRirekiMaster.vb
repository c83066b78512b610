' Reads, adds, renames and deletes rows of the 建設物価履歴マスタ table, keyed by コード, over the 建設物価マスタ SQL
' Server connection. Reads either return the raw table or map its first row into an
' entityKensetsuBukkaRirekiMaster through ConvertDataSetToEntity1. They return Nothing when
' nothing matches. Delete1 and the transactional Insert1 and Update1 overloads run on a caller's
' transaction. The single-argument overloads open a connection, wrap the call in a ReadCommitted
' transaction, and commit or roll back. GetMaxCode reports the largest stored コード, or 0 for an
' empty table.
Imports System.Text
Imports MelleRa
Imports MelleRa.DBA
Imports EvmeFen
Imports System.Data

Namespace DBA
Public Class dbaKensetsuBukkaRirekiMaster
	Inherits DataAccessBase

	'コードをもとに１件だけデータを削除する
	Public Function Delete1(ByVal tran As IDbTransaction, _
	ByVal entity As Entity.entityKensetsuBukkaRirekiMaster) As Integer

		' Only rows whose コード equals entity.Code are removed. The transaction owner decides
		' whether to commit or roll back.
		Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL1(), _
			Helper.CreateHasSettedParameter("@Code", entity.Code))

	End Function

	'削除のSQLを作成する
	Private Function CreateDeleteSQL1() As String
		Dim builder As New StringBuilder

		With builder
			.Append("DELETE FROM 建設物価履歴マスタ " + vbCrLf)
			.Append("WHERE " + vbCrLf)
			.Append("	コード = @Code " + vbCrLf)
		End With

		Return builder.ToString()

	End Function

	'データ一覧取得処理
	'概要:建設物価履歴マスタからデータを一覧を返す
	'Return:データ一覧
	Public Function SelectListData() As DataTable

		' No parameters are needed. The whole table comes back ordered by コード, or Nothing when it
		' is empty.
		Dim ds As DataSet = Helper.ExecuteDataset(Helper.GetConnection("1", "建設物価マスタ", "", DbCommon.ConnectionType.SqlServer), _
												  CommandType.Text, CreateListDataSQL())


		If IsNothing(ds) = False Then
			If IsNothing(ds.Tables(0)) = False Then
				If ds.Tables(0).Rows.Count <> 0 Then
					Return ds.Tables(0)
				End If
			End If
		End If

		Return Nothing

	End Function

	Private Function CreateListDataSQL() As String

		Dim builder As New StringBuilder

		With builder
			.Append("Select " + vbCrLf)
			.Append("	*    " + vbCrLf)
			.Append("From " + vbCrLf)
			.Append("	建設物価履歴マスタ " + vbCrLf)
			.Append("Order By " + vbCrLf)
			.Append("	コード " + vbCrLf)
		End With

		Return builder.ToString()
	End Function

	'主キーをもとにデータを取得する
	Public Function SelectUserData1(ByVal strCode As Decimal) As Entity.entityKensetsuBukkaRirekiMaster

		Dim ds As DataSet
		' The Decimal key is sent as a parameter and compared to コード.
		Dim param As IDataParameter = Helper.CreateHasSettedParameter("@strCode", strCode)
		ds = Helper.ExecuteDataset(Helper.GetConnection("1", "建設物価マスタ", "", DbCommon.ConnectionType.SqlServer), _
								   CommandType.Text, CreateUserDataSQL1(), param)

		'レコードがなければNothingを返す

		If IsNothing(ds) = False Then
			If IsNothing(ds.Tables(0)) = False Then
				If ds.Tables(0).Rows.Count <> 0 Then
					' Only the first row is mapped, even if more than one row matches.
					Return ConvertDataSetToEntity1(ds.Tables(0))
				End If
			End If
		End If

		Return Nothing
	End Function

	Private Function CreateUserDataSQL1() As String

		Dim builder As New StringBuilder

		With builder
			.Append("Select          " + vbCrLf)
			.Append("	コード,  " + vbCrLf)
			.Append("	名称,        " + vbCrLf)
			.Append("	登録日      " + vbCrLf)
			.Append("From " + vbCrLf)
			.Append("	建設物価履歴マスタ " + vbCrLf)
			.Append("Where " + vbCrLf)
			.Append("	コード = @strCode " + vbCrLf)
		End With
		Return builder.ToString()
	End Function

	'最新の履歴のデータを取得する
	Public Function SelectUserData2() As Entity.entityKensetsuBukkaRirekiMaster

		' Fetches the row with the largest コード, which the code treats as the latest history entry.
		Dim ds As DataSet = Helper.ExecuteDataset(Helper.GetConnection("1", "建設物価マスタ", "", DbCommon.ConnectionType.SqlServer), _
													  CommandType.Text, CreateUserDataSQL2())

		'レコードがなければNothingを返す

		If IsNothing(ds) = False Then
			If IsNothing(ds.Tables(0)) = False Then
				If ds.Tables(0).Rows.Count <> 0 Then
					Return ConvertDataSetToEntity1(ds.Tables(0))
				End If
			End If
		End If

		Return Nothing
	End Function

	Private Function CreateUserDataSQL2() As String

		Dim builder As New StringBuilder

		With builder
			' Top 1 with コード desc picks the highest code: for codes 1, 2 and 7, the row with 7 is
			' returned.
			.Append("Select  Top 1         " + vbCrLf)
			.Append("	コード,            " + vbCrLf)
			.Append("	名称,              " + vbCrLf)
			.Append("	登録日             " + vbCrLf)
			.Append("From " + vbCrLf)
			.Append("	建設物価履歴マスタ " + vbCrLf)
			.Append(" Order By " + vbCrLf)
			.Append("	コード desc        " + vbCrLf)
		End With
		Return builder.ToString()
	End Function

	'データテーブルの最初のレコードのデータからエンティティを作成する
	Private Function ConvertDataSetToEntity1(ByVal dt As DataTable) As Entity.entityKensetsuBukkaRirekiMaster

		' Missing values get fallbacks. A NULL コード becomes "0" and a NULL 名称 becomes an empty
		' string. A NULL 登録日 leaves TorokuBi at the entity's initial value.
		Dim entity As New Entity.entityKensetsuBukkaRirekiMaster

		Dim dr As DataRow

		With entity
			'データを代入
			dr = dt.Rows(0)
			.Code = Converter.ConvNullToString(dr("コード"), "0")
			.Meisyo = Converter.ConvNullToString(dr("名称"), "")
			If IsDBNull(dr("登録日")) = False Then
				' The date goes through Converter with a yyyy/MM/dd format and DateTime.MinValue
				' as the fallback, which matches the MinValue-as-unset rule used when writing.
				.TorokuBi = Converter.ConvDateToString(dr("登録日"), "yyyy/MM/dd", DateTime.MinValue)
			End If


		End With

		Return entity
	End Function

	'このエンティティをデータベースに追加し、追加された件数を返す
	Public Function Insert1(ByVal entity As Entity.entityKensetsuBukkaRirekiMaster) As Integer
		Dim count As Integer = 0

		Dim connection As IDbConnection
		connection = Helper.GetConnection("1", "建設物価マスタ", "", DbCommon.ConnectionType.SqlServer)
		Dim tran As IDbTransaction = Nothing
		' tran is Nothing until BeginTransaction succeeds, so rollback and dispose are guarded.
		' Any exception is rethrown after rollback.
		Try
			connection.Open()
			tran = connection.BeginTransaction(IsolationLevel.ReadCommitted)

			count = Insert1(tran, entity)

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
			If IsNothing(connection) = False Then
				connection.Dispose()
			End If
		End Try

		Return count
	End Function
	'このエンティティをデータベースに追加し、追加された件数を返す

	Public Function Insert1(ByVal tran As IDbTransaction, _
		ByVal entity As Entity.entityKensetsuBukkaRirekiMaster) As Integer

		Dim params(7) As IDataParameter
		params(0) = Helper.CreateHasSettedParameter("Code", entity.Code)
		params(1) = Helper.CreateHasSettedParameter("Meisyo", entity.Meisyo)
		' An unset date (DateTime.MinValue) is written as NULL.
		If entity.TorokuBi = DateTime.MinValue Then
			params(2) = Helper.CreateHasSettedParameter("TorokuBi", DBNull.Value)
		Else
			params(2) = Helper.CreateHasSettedParameter("TorokuBi", entity.TorokuBi)
		End If

		Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateInsertSQL1(), params)
	End Function
	'追加用のSQLを作成する
	Private Function CreateInsertSQL1() As String
		Dim builder As New StringBuilder

		With builder
			.Append("INSERT INTO 建設物価履歴マスタ " + vbCrLf)
			.Append("( " + vbCrLf)
			.Append("	コード,            " + vbCrLf)
			.Append("	名称,              " + vbCrLf)
			.Append("	登録日             " + vbCrLf)
			.Append(") " + vbCrLf)
			.Append("VALUES " + vbCrLf)
			.Append("( " + vbCrLf)
			.Append("	@Code,             " + vbCrLf)
			.Append("	@Meisyo,           " + vbCrLf)
			.Append("	@TorokuBi          " + vbCrLf)
			.Append(") " + vbCrLf)
		End With

		Return builder.ToString()

	End Function
	'このエンティティでデータベースを更新し、更新された件数を返す
	Public Function Update1(ByVal entity As Entity.entityKensetsuBukkaRirekiMaster) As Integer
		Dim count As Integer = 0

		Dim connection As IDbConnection
		connection = Helper.GetConnection("1", "建設物価マスタ", "", DbCommon.ConnectionType.SqlServer)
		Dim tran As IDbTransaction = Nothing
		Try
			connection.Open()
			tran = connection.BeginTransaction(IsolationLevel.ReadCommitted)

			count = Update1(tran, entity)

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
			If IsNothing(connection) = False Then
				connection.Dispose()
			End If
		End Try

		Return count
	End Function
	'このエンティティでデータベースを更新し、更新された件数を返す

	Public Function Update1(ByVal tran As IDbTransaction, _
		ByVal entity As Entity.entityKensetsuBukkaRirekiMaster) As Integer

		Dim params(7) As IDataParameter
		params(0) = Helper.CreateHasSettedParameter("Code", entity.Code)
		params(1) = Helper.CreateHasSettedParameter("Meisyo", entity.Meisyo)
		If entity.TorokuBi = DateTime.MinValue Then
			params(2) = Helper.CreateHasSettedParameter("TorokuBi", DBNull.Value)
		Else
			params(2) = Helper.CreateHasSettedParameter("TorokuBi", entity.TorokuBi)
		End If

		' This SQL changes only 名称. 登録日 keeps its stored value even though a TorokuBi parameter is
		' passed.
		Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL1(), params)
	End Function

	'変更用のSQLを作成する
	Private Function CreateUpdateSQL1() As String
		Dim builder As New StringBuilder


		With builder
			.Append("UPDATE 建設物価履歴マスタ             " + vbCrLf)
			.Append("SET " + vbCrLf)
			.Append("	名称          = @Meisyo            " + vbCrLf)
			.Append("WHERE " + vbCrLf)
			' The row is matched by コード, so an unknown code updates nothing and 0 is returned.
			.Append("	(コード = @Code)                   " + vbCrLf)

		End With

		Return builder.ToString()

	End Function

	''' <summary>
	''' Returns the highest コード as an Integer, or 0 when the table has no rows.
	''' </summary>
	Public Function GetMaxCode() As Integer
		Dim MaxCode As Integer = 0
		' MAX over an empty table yields NULL, seen here as DBNull, which keeps MaxCode at 0.
		' Otherwise the query runs a second time to read the value: codes 3, 8 and 5 give 8.
		If IsDBNull(Helper.ExecuteScalar(Helper.GetConnection("1", "建設物価マスタ", "", DbCommon.ConnectionType.SqlServer), CommandType.Text, CreateGetMaxCDSQL())) = False Then
			MaxCode = Helper.ExecuteScalar(Helper.GetConnection("1", "建設物価マスタ", "", DbCommon.ConnectionType.SqlServer), CommandType.Text, CreateGetMaxCDSQL())
		End If


		Return MaxCode

	End Function

	'最大のコードを取得するSQLを生成する
	Private Function CreateGetMaxCDSQL() As String

		Dim builder As New StringBuilder

		'SQLの生成
		With builder
			.Append("Select " + vbCrLf)
			' There is no WHERE clause, so the maximum is taken over all rows.
			.Append("   MAX(コード) " + vbCrLf)
			.Append("From " + vbCrLf)
			.Append("	建設物価履歴マスタ        " + vbCrLf)

		End With

		Return builder.ToString()

	End Function
End Class
End Namespace
