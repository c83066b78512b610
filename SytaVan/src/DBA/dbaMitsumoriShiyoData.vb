' Reads and writes rows of the 見積仕様データ table, keyed by 見積番号 and 行番号, through the Helper inherited
' from DataAccessBase. Each operation pairs a public method that binds named parameters with a
' private builder that returns the SQL text, so parameter names on one side must match the
' placeholders on the other. Insert, Update and Update6 each have two overloads: the one without a
' transaction opens a connection, starts a ReadCommitted transaction, calls the overload that
' takes the transaction, then commits or rolls back. The delete and copy methods take only a
' caller-supplied transaction, so several of them can share one commit, while SelectListData reads
' outside any transaction.
Imports System.Text

Imports System.Data.SqlClient
Imports MelleRa.DBA

Imports MelleRa
Imports SytaVan.Entity


Namespace DBA
	''' -----------------------------------------------------------------------------
	''' Project	 : SytaVan
	''' Class	 : DBA.dbaMitsumoriShiyoData
	''' -----------------------------------------------------------------------------
	Public Class dbaMitsumoriShiyoData
		Inherits DataAccessBase
		
		''' <summary>
		''' Returns the matching rows ordered by 見積番号 then 行番号, or Nothing when none match, so
		''' callers must test for Nothing rather than for an empty table. Both parameters are bound
		''' even when the SQL leaves their placeholders out, and an empty argument drops that
		''' filter; for example ("", "") returns every row whose 見積番号 is not empty.
		''' </summary>
		Public Function SelectListData(ByVal strMitsumoriNo As String, ByVal strGyoNo As String) As DataTable
			Dim strSQL As String = ""
			
			Dim ds As DataSet
			Dim prms() As IDataParameter = New IDataParameter(1) {}
			prms(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", strMitsumoriNo)
			prms(1) = Helper.CreateHasSettedParameter("@GyoNo", strGyoNo)
			strSQL = Me.CreateListDataSQL(strMitsumoriNo, strGyoNo)
			ds = Helper.ExecuteDataset(Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer), CommandType.Text, strSQL, prms)
			' A missing dataset, a missing first table and zero rows all jump to NoData and give
			' the same Nothing result.
			If IsNothing(ds) Then GoTo NoData
			If IsNothing(ds.Tables(0)) Then GoTo NoData
			If ds.Tables(0).Rows.Count = 0 Then GoTo NoData
			
			Return ds.Tables(0)
			
NoData: 
			Return Nothing
		End Function
		
		Private Function CreateListDataSQL(ByVal strMitsumoriNo As String, ByVal strGyoNo As String) As String
			Dim sb As New System.Text.StringBuilder()
			With sb
				.Append("Select " & vbCrLf)
				.Append("	*    " & vbCrLf)
				.Append("From " & vbCrLf)
				.Append("	見積仕様データ " & vbCrLf)
				.Append("Where " & vbCrLf)
				.Append("	見積番号 <> '' " & vbCrLf)
				If strMitsumoriNo <> "" Then
					.Append("And " & vbCrLf)
					.Append("	見積番号 = @MitsumoriNo " & vbCrLf)
				End If
				If strGyoNo <> "" Then
					.Append("And " & vbCrLf)
					.Append("	行番号 = @GyoNo " & vbCrLf)
				End If
				.Append("Order By " & vbCrLf)
				.Append("	見積番号,行番号  " & vbCrLf)
			End With
			Return sb.ToString()
		End Function
		
		''' <summary>
		''' Writes one row in its own connection and transaction and returns the affected row count
		''' reported by the inner overload.
		''' </summary>
		Public Function Insert(ByVal entity As entityMitsumoriShiyoData) As Integer
			Dim iret As Integer = 0
			Dim conn As IDbConnection = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
			Dim tran As IDbTransaction = Nothing
			Try
				'コネクションのオープン
				conn.Open()
				'トランザクションの開始
				tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)
				'処理の実行
				iret = Me.Insert(tran, entity)
				'コミット
				tran.Commit()
			Catch ex As Exception
				' tran is still Nothing if Open or BeginTransaction threw, so a rollback is tried
				' only once a transaction exists, and the original exception is rethrown
				' unchanged.
				If Not IsNothing(tran) Then
					tran.Rollback()
				End If
				Throw
			Finally
				' Runs on both success and failure, disposing the transaction before the
				' connection that owns it.
				If Not IsNothing(tran) Then tran.Dispose()
				If Not IsNothing(conn) Then conn.Dispose()
				'コネクションを閉じる(接続プールへ)
			End Try
			Return iret
		End Function
		
		''' <summary>
		''' Runs on the caller's transaction, so the new row is committed only when the caller
		''' commits.
		''' </summary>
		Public Function Insert(ByVal tran As IDbTransaction, ByVal entity As entityMitsumoriShiyoData) As Integer
			'DBパラメーター配列の作成
			Dim prms(6) As IDataParameter
			prms(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", entity.MitsumoriNo)
			prms(1) = Helper.CreateHasSettedParameter("@GyoNo", entity.GyoNo)
			prms(2) = Helper.CreateHasSettedParameter("@MitsumoriShiyo", entity.MitsumoriShiyo)
			'SQL文の作成
			Dim strSQL As String = Me.CreateInsertSQL()
			'SQL文の実行
			Return Helper.ExecuteNonQuery(tran, _
				CommandType.Text, _
				strSQL, _
				prms _
			)
			
		End Function
		
		''' <summary>
		''' The three column names must stay in the same order as the three placeholders; adding a
		''' column means adding both a name here and a parameter in Insert.
		''' </summary>
		Private Function CreateInsertSQL() As String
			Dim sb As New System.Text.StringBuilder()
			With sb
				.Append("INSERT INTO 見積仕様データ " & vbCrLf)
				.Append("( " & vbCrLf)
				.Append("	見積番号,               " & vbCrLf)
				.Append("	行番号,             " & vbCrLf)
				.Append("	見積仕様             " & vbCrLf)
				.Append(") " & vbCrLf)
				.Append("VALUES " & vbCrLf)
				.Append("( " & vbCrLf)
				.Append("	@MitsumoriNo,              " & vbCrLf)
				.Append("	@GyoNo,            " & vbCrLf)
				.Append("	@MitsumoriShiyo            " & vbCrLf)
				.Append(") " & vbCrLf)
			End With
			Return sb.ToString()
		End Function
		
		Private Function CreateDeleteSQL0() As String
			Dim sb As New System.Text.StringBuilder()
			With sb
				.Append("DELETE FROM 見積仕様データ " & vbCrLf)
				.Append("WHERE " & vbCrLf)
				.Append("	見積番号 = @MitsumoriNo " & vbCrLf)
			End With
			Return sb.ToString()
		End Function
		
		''' <summary>
		''' Removes every row of one 見積番号, whatever its 行番号, and returns how many were removed.
		''' </summary>
		Public Function Delete(ByVal tran As IDbTransaction, _
					ByVal strMitsumoriNo As String) As Integer
			'DBパラメーター配列の作成
			Dim prms(1) As IDataParameter
			prms(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", strMitsumoriNo)
			'SQL文の作成
			Dim strSQL As String = Me.CreateDeleteSQL()
			'SQL文の実行
			Return Helper.ExecuteNonQuery(tran, _
				CommandType.Text, _
				strSQL, _
				prms _
			)
			
		End Function
		
		Private Function CreateDeleteSQL() As String
			Dim sb As New System.Text.StringBuilder()
			With sb
				.Append("DELETE FROM 見積仕様データ " & vbCrLf)
				.Append("WHERE " & vbCrLf)
				.Append("	見積番号 = @MitsumoriNo " & vbCrLf)
			End With
			Return sb.ToString()
		End Function
		
		
		''' <summary>
		''' Deletes only the rows whose 見積番号 and 行番号 both equal the entity's values.
		''' </summary>
		Public Function Delete2(ByVal tran As IDbTransaction, _
	ByVal entity As entityMitsumoriShiyoData) As Integer
			'DBパラメーター配列の作成
			Dim prms(2) As IDataParameter
			prms(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", entity.MitsumoriNo)
			prms(1) = Helper.CreateHasSettedParameter("@GyoNo", entity.GyoNo)
			'SQL文の作成
			Dim strSQL As String = Me.CreateDeleteSQL2()
			'SQL文の実行
			Return Helper.ExecuteNonQuery(tran, _
				CommandType.Text, _
				strSQL, _
				prms _
			)
			
		End Function
		
		Private Function CreateDeleteSQL2() As String
			Dim sb As New System.Text.StringBuilder()
			With sb
				.Append("DELETE FROM 見積仕様データ " & vbCrLf)
				.Append("WHERE " & vbCrLf)
				.Append("	見積番号 = @MitsumoriNo " & vbCrLf)
				.Append("AND " & vbCrLf)
				.Append("	行番号 = @GyoNo " & vbCrLf)
			End With
			Return sb.ToString()
		End Function
		
		Public Function Delete3(ByVal tran As IDbTransaction, _
			ByVal strMitsumoriNo As String, _
			ByVal decGyoNo As Decimal) As Integer
			'DBパラメーター配列の作成
			Dim prms(1) As IDataParameter
			prms(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", strMitsumoriNo)
			prms(1) = Helper.CreateHasSettedParameter("@GyoNo", decGyoNo)
			'SQL文の作成
			Dim strSQL As String = Me.CreateDeleteSQL3()
			'SQL文の実行
			Return Helper.ExecuteNonQuery(tran, _
				CommandType.Text, _
				strSQL, _
				prms _
			)
			
		End Function
		
		Private Function CreateDeleteSQL3() As String
			Dim sb As New System.Text.StringBuilder()
			With sb
				.Append("DELETE FROM 見積仕様データ " & vbCrLf)
				.Append("WHERE " & vbCrLf)
				.Append("	見積番号 = @MitsumoriNo " & vbCrLf)
				.Append("AND " & vbCrLf)
				.Append("	行番号 >= @GyoNo " & vbCrLf)
			End With
			Return sb.ToString()
		End Function
		
		
		''' <summary>
		''' Takes the number from an entity and, like Delete, removes all rows of that 見積番号.
		''' </summary>
		Public Function Delete4(ByVal tran As IDbTransaction, _
				ByVal entity As entityMitsumoriShiyoData) As Integer
			'DBパラメーター配列の作成
			Dim prms(0) As IDataParameter
			prms(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", entity.MitsumoriNo)
			'SQL文の作成
			Dim strSQL As String = Me.CreateDeleteSQL4()
			'SQL文の実行
			Return Helper.ExecuteNonQuery(tran, _
				CommandType.Text, _
				strSQL, _
				prms _
			)
			
		End Function
		
		Private Function CreateDeleteSQL4() As String
			Dim sb As New System.Text.StringBuilder()
			With sb
				.Append("DELETE FROM 見積仕様データ " & vbCrLf)
				.Append("WHERE " & vbCrLf)
				.Append("	見積番号 = @MitsumoriNo " & vbCrLf)
			End With
			Return sb.ToString()
		End Function
		
		''' <summary>
		''' Same open, transaction, commit or rollback sequence as the Insert wrapper, applied to
		''' the update.
		''' </summary>
		Public Function Update(ByVal entity As entityMitsumoriShiyoData) As Integer
			Dim iret As Integer = 0
			Dim conn As IDbConnection = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
			Dim tran As IDbTransaction = Nothing
			Try
				'コネクションのオープン
				conn.Open()
				'トランザクションの開始
				tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)
				'処理の実行
				iret = Me.Update(tran, entity)
				'コミット
				tran.Commit()
			Catch ex As Exception
				If Not IsNothing(tran) Then
					tran.Rollback()
				End If
				Throw
			Finally
				If Not IsNothing(tran) Then tran.Dispose()
				If Not IsNothing(conn) Then conn.Dispose()
				'コネクションを閉じる(接続プールへ)
			End Try
			Return iret
		End Function
		
		''' <summary>
		''' Changes only 見積仕様; 見積番号 and 行番号 only locate the row, so a key with no matching row
		''' updates nothing and returns 0.
		''' </summary>
		Public Function Update(ByVal tran As IDbTransaction, ByVal entity As entityMitsumoriShiyoData) As Integer
			
			'DBパラメーター配列の作成
			Dim prms(6) As IDataParameter
			prms(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", entity.MitsumoriNo)
			prms(1) = Helper.CreateHasSettedParameter("@GyoNo", entity.GyoNo)
			prms(2) = Helper.CreateHasSettedParameter("@MitsumoriShiyo", entity.MitsumoriShiyo)
			
			'SQL文の作成
			Dim strSQL As String = Me.CreateUpdateSQL()
			'SQL文の実行
			Return Helper.ExecuteNonQuery(tran, _
				CommandType.Text, _
				strSQL, _
				prms _
			)
			
		End Function
		
		Private Function CreateUpdateSQL() As String
			Dim sb As New System.Text.StringBuilder()
			With sb
				.Append("UPDATE 見積仕様データ        " & vbCrLf)
				.Append("SET " & vbCrLf)
				.Append("	見積仕様            = @MitsumoriShiyo            " & vbCrLf)
				.Append("WHERE " & vbCrLf)
				.Append("	見積番号            = @MitsumoriNo                   " & vbCrLf)
				.Append("AND  " & vbCrLf)
				.Append("	行番号              = @GyoNo                   " & vbCrLf)
			End With
			Return sb.ToString()
		End Function
		
		
		Public Function CopyData(ByVal tran As IDbTransaction, _
 ByVal strSMitsumoriNo As String, _
		ByVal strDMitsumoriNo As String, _
		ByVal strMachine As String) As Integer
			'DBパラメーター配列の作成
			Dim prms(2) As IDataParameter
			prms(0) = Helper.CreateHasSettedParameter("@SMitsumoriNo", strSMitsumoriNo)
			prms(1) = Helper.CreateHasSettedParameter("@DMitsumoriNo", strDMitsumoriNo)
			prms(2) = Helper.CreateHasSettedParameter("@Machine", strMachine)
			'SQL文の作成
			Dim strSQL As String = Me.CreateCopySQL()
			'SQL文の実行
			Return Helper.ExecuteNonQuery(tran, _
				CommandType.Text, _
				strSQL, _
				prms _
			)
		End Function
		
		''' <summary>
		''' An INSERT with no column list fills the table's columns in order, so the select list
		''' must match the table's column order and count exactly.
		''' </summary>
		Private Function CreateCopySQL() As String
			Dim sb As New System.Text.StringBuilder()
			With sb
				.Append("INSERT INTO 見積仕様データ " & vbCrLf)
				.Append(" SELECT              " & vbCrLf)
				.Append("	@DMitsumoriNo AS 見積番号,    " & vbCrLf)
				.Append("	行番号,             " & vbCrLf)
				.Append("	見積仕様             " & vbCrLf)
				.Append("  FROM   見積仕様データ AS 見積仕様データ " & vbCrLf)
				.Append(" WHERE   見積番号 = @SMitsumoriNo " & vbCrLf)
			End With
			Return sb.ToString()
		End Function
		
		''' <summary>
		''' Renumbers the lines of one estimate in its own connection and transaction, returning the
		''' number of rows updated.
		''' </summary>
		Public Function Update6(ByVal strMitsumoriNo As String) As Integer
			Dim iret As Integer = 0
			Dim conn As IDbConnection = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
			Dim tran As IDbTransaction = Nothing
			Try
				'コネクションのオープン
				conn.Open()
				'トランザクションの開始
				tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)
				'処理の実行
				iret = Me.Update6(tran, strMitsumoriNo)
				'コミット
				tran.Commit()
			Catch ex As Exception
				If Not IsNothing(tran) Then
					tran.Rollback()
				End If
				Throw
			Finally
				If Not IsNothing(tran) Then tran.Dispose()
				If Not IsNothing(conn) Then conn.Dispose()
				'コネクションを閉じる(接続プールへ)
			End Try
			Return iret
		End Function
		
		''' <summary>
		''' Works inside the caller's transaction, so it can follow a Delete2 or Delete3 in the same
		''' commit and close the gaps they leave.
		''' </summary>
		Public Function Update6(ByVal tran As IDbTransaction, ByVal strMitsumoriNo As String) As Integer
			'DBパラメーター配列の作成
			Dim prms(1) As IDataParameter
			prms(0) = Helper.CreateHasSettedParameter("MitsumoriNo", strMitsumoriNo)
			'SQL文の作成
			Dim strSQL As String = Me.CreateUpdateSQL6()
			'SQL文の実行
			Return Helper.ExecuteNonQuery(tran, _
				CommandType.Text, _
				strSQL, _
				prms _
			)
			
		End Function
		
		Private Function CreateUpdateSQL6() As String
			Dim sb As New System.Text.StringBuilder()
			With sb
				.Append("UPDATE 見積仕様データ   " & vbCrLf)
				.Append("SET    行番号 = 新行番号   " & vbCrLf)
				.Append("FROM   見積仕様データ,   " & vbCrLf)
				.Append(" ( SELECT    " & vbCrLf)
				.Append("      ROW_NUMBER() OVER (ORDER BY 行番号 ) AS 新行番号 ,行番号   " & vbCrLf)
				.Append("      FROM 見積仕様データ   " & vbCrLf)
				.Append("      WHERE  見積番号 =  @MitsumoriNo    " & vbCrLf)
				.Append(" ) AS 更新用   " & vbCrLf)
				' The outer 見積番号 condition stops rows of other estimates that share an old 行番号
				' from being matched by the join.
				.Append("WHERE 見積仕様データ.行番号 = 更新用.行番号 AND   " & vbCrLf)
				.Append("   見積番号 = @MitsumoriNo  " & vbCrLf)
			End With
			Return sb.ToString()
		End Function
		
	End Class
End Namespace
