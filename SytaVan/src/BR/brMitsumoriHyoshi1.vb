' Business rules for the first per-model quotation sheet data: reads go through a DBA object, and
' every write runs in its own database transaction. Each write method opens a SQL Server
' connection from the helper with the same fixed FASID and LOCATION pair, starts a ReadCommitted
' transaction, and hands that transaction to one DBA call per entity in the given ArrayList (or
' one call for copy and value updates). It commits once after all calls. Any exception rolls the
' whole batch back, is logged and rethrown, so write methods return only True and report failure
' by exception. Nothing is shared between calls: each method creates and disposes its own DBA
' object, connection and transaction.
Imports MelleRa.BR
Imports EvmeFen

Namespace BR


	''' <summary>
    ''' 見積書エクセル 機種別1 取得、登録一覧の取得（仮登録での一覧の取得）
	''' </summary>
	Public Class brMitsumoriHyoshi1
		Inherits BaseBusinessRule

		''' <summary>設定ファイル読み込み</summary>
		Protected Overrides Sub LoadConfigurator()
		End Sub

#Region "データの取得"

		''' <summary>
		''' 情報の取得　および　エンティティ有りデータベーステーブルへの変換
		''' </summary>
		''' <param name="strMitsumoriNo">見積番号</param>
        ''' <remarks>見積書エクセル 機種別1 取得、登録一覧の取得</remarks>
		Public Function SelectListData(Optional ByVal strMitsumoriNo As String = "") As DataTable
			' The Using block disposes the DBA object on every exit path, including the early
			' Return Nothing below.
			Using objDba As New DBA.dbaMitsumoriHyoshi1

				' The optional number is passed through unchanged, so the caller's value alone
				' decides which rows the DBA query returns.
				Dim dt As DataTable = objDba.SelectListData(strMitsumoriNo)
				' A missing table from the DBA is passed on as Nothing rather than as an empty
				' table, so callers must check for Nothing.
				If IsNothing(dt) Then Return Nothing
				' Clone copies only the columns and constraints, not the rows, giving an empty
				' table with the same schema to fill.
				Dim dtRes As DataTable = dt.Clone

				' ImportRow copies each row's values and row state into the new table; an empty
				' source yields an empty table with the schema intact. For example, 3 fetched rows
				' give a result with the same 3 rows, detached from the DBA's table.
				For Each dr As DataRow In dt.Rows
					dtRes.ImportRow(dr)
				Next

				' Returning from inside Using still disposes the DBA object before the caller
				' receives the copy.
				Return dtRes
			End Using

		End Function

        ''' <summary>エンティティ取得</summary>
        ''' <param name="strMitsumoriNo">見積番号</param>
        ''' <returns>見積書エクセル 機種別1 用データ格納エンティティ</returns>
        ''' <remarks>見積書エクセル 機種別1 取得、登録一覧の取得</remarks>
        Public Function SelectDataEntity(strMitsumoriNo As String) As Entity.entityMitsumoriHyoshi1
            ' Starts as Nothing, so if the DBA returns no entity the caller gets Nothing.
            Dim res As Entity.entityMitsumoriHyoshi1 = Nothing

            ' The DBA object is disposed before the method returns; the entity itself is returned
            ' as the DBA produced it.
            Using objDba As DBA.dbaMitsumoriHyoshi1 = New DBA.dbaMitsumoriHyoshi1
                res = objDba.SelectDataEntity(strMitsumoriNo)
            End Using

            Return res

        End Function

#End Region


#Region "一覧の登録更新"
        ''' <summary>見積書エクセル 機種別1 用データ格納エンティティ</summary>
        ''' <param name="regArray">新規登録となるエンティティの配列</param>
        ''' <param name="updArray">変更があり更新を必要とするエンティティの配列</param>
        ''' <returns>True:正常終了 False:異常終了</returns>
        ''' <remarks>見積書エクセル 機種別1 取得、登録一覧の取得</remarks>
        Public Function RegistData(ByVal regArray As ArrayList, ByVal updArray As ArrayList) As Boolean
            Const PROGRAM_ID As String = "RegisterData"
			Const FASID = "1"					'初期化時に分解する「_」によって配列のかず1となる値
			Const LOCATION = "大手門"

            ' Both are declared outside Try so that Catch and Finally can test them for Nothing
            ' when the failure happens before they are assigned.
            Dim connection As System.Data.IDbConnection = Nothing
            Dim transaction As System.Data.IDbTransaction = Nothing

            Try
                ' トランザクション開始
				connection = MelleRa.DBA.Helper.GetConnection(FASID, LOCATION, "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
                ' The connection must be open before BeginTransaction can be called on it.
                connection.Open()
                ' ReadCommitted means the statements below see only committed data from other
                ' sessions while this batch runs.
                transaction = connection.BeginTransaction(IsolationLevel.ReadCommitted)

                ' add upd と修正あり、なしを切り分け
				Using objDba As DBA.dbaMitsumoriHyoshi1 = New DBA.dbaMitsumoriHyoshi1
					'新規登録分の登録処理
					For Each ent As Entity.entityMitsumoriHyoshi1 In regArray
						' Inserts all run before any update, on the same transaction, so an update
						' in this batch can depend on a row inserted just above. For example, 2
						' new and 3 changed entities give 2 Insert calls and then 3 Update calls.
						objDba.Insert(transaction, ent)
					Next

					'更新分の登録処理
					For Each ent As Entity.entityMitsumoriHyoshi1 In updArray
						' If any update throws, for instance the third of three, the Catch rolls
						' back the 2 inserts and the earlier updates as well, because nothing is
						' committed until the loops finish.
						objDba.Update(transaction, ent)
					Next
				End Using

				' The single commit happens only after every entity in both lists has been
				' written, making the batch all or nothing.
				transaction.Commit()
            Catch ex As Exception
                ' When GetConnection, Open or BeginTransaction fails, transaction is still
                ' Nothing, so rollback is skipped and only the connection is disposed in Finally.
                If Not IsNothing(transaction) Then transaction.Rollback()
                Logging.Error(ex)
                ' A bare Throw rethrows the same exception with its original stack trace after it
                ' has been logged.
                Throw
            Finally
                ' The transaction is disposed before the connection that owns it; both disposals
                ' run on success and on failure.
                If Not IsNothing(transaction) Then transaction.Dispose()
                '' コネクションを閉じる
                If Not IsNothing(connection) Then connection.Dispose()
            End Try

            ' Reached only after a successful commit; every failure leaves the method by the
            ' rethrow above.
            Return True

        End Function



		''' <summary>
		''' 機种指定合计金额
		''' </summary>
		''' <param name="updArray">変更があり更新を必要とするエンティティの配列</param>
		Public Function RegistData2(ByVal updArray As ArrayList) As Boolean
			Const PROGRAM_ID As String = "RegisterData"
			Const FASID = "1"					'初期化時に分解する「_」によって配列のかず1となる値
			Const LOCATION = "大手門"

			Dim connection As System.Data.IDbConnection = Nothing
			Dim transaction As System.Data.IDbTransaction = Nothing

			Try
				' トランザクション開始
				connection = MelleRa.DBA.Helper.GetConnection(FASID, LOCATION, "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
				connection.Open()
				transaction = connection.BeginTransaction(IsolationLevel.ReadCommitted)

				Using objDba As DBA.dbaMitsumoriHyoshi1 = New DBA.dbaMitsumoriHyoshi1
					'更新分の登録処理
					For Each ent As Entity.entityMitsumoriHyoshi1 In updArray
						' Same transaction pattern as RegistData, but update only: each entity in
						' updArray goes to Update2 on one shared transaction, and an empty list
						' just opens and commits an empty transaction.
						objDba.Update2(transaction, ent)
					Next
				End Using

				transaction.Commit()
			Catch ex As Exception
				If Not IsNothing(transaction) Then transaction.Rollback()
				Logging.Error(ex)
				Throw
			Finally
				If Not IsNothing(transaction) Then transaction.Dispose()
				'' コネクションを閉じる
				If Not IsNothing(connection) Then connection.Dispose()
			End Try

			Return True

		End Function


		''' <summary>
		''' Same all-or-nothing batch as RegistData2, with each entity passed to Update4 instead.
		''' </summary>
		Public Function RegistData4(ByVal updArray As ArrayList) As Boolean

			Const PROGRAM_ID As String = "RegisterData"
			Const FASID = "1"					'初期化時に分解する「_」によって配列のかず1となる値
			Const LOCATION = "大手門"

			Dim connection As System.Data.IDbConnection = Nothing
			Dim transaction As System.Data.IDbTransaction = Nothing

			Try
				' トランザクション開始
				connection = MelleRa.DBA.Helper.GetConnection(FASID, LOCATION, "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
				connection.Open()
				transaction = connection.BeginTransaction(IsolationLevel.ReadCommitted)

				Using objDba As DBA.dbaMitsumoriHyoshi1 = New DBA.dbaMitsumoriHyoshi1
					'更新分の登録処理
					For Each ent As Entity.entityMitsumoriHyoshi1 In updArray
						' A failure on any entity rolls back the Update4 calls already made for
						' earlier entities in this list.
						objDba.Update4(transaction, ent)
					Next
				End Using

				transaction.Commit()
			Catch ex As Exception
				If Not IsNothing(transaction) Then transaction.Rollback()
				Logging.Error(ex)
				Throw
			Finally
				If Not IsNothing(transaction) Then transaction.Dispose()
				'' コネクションを閉じる
				If Not IsNothing(connection) Then connection.Dispose()
			End Try

			Return True


		End Function

		''' <summary>
		''' Same all-or-nothing batch as RegistData2, with each entity passed to Update5.
		''' </summary>
		Public Function RegistData5(ByVal updArray As ArrayList) As Boolean
			Const PROGRAM_ID As String = "RegisterData"
			Const FASID = "1"					'初期化時に分解する「_」によって配列のかず1となる値
			Const LOCATION = "大手門"

			Dim connection As System.Data.IDbConnection = Nothing
			Dim transaction As System.Data.IDbTransaction = Nothing

			Try
				' トランザクション開始
				connection = MelleRa.DBA.Helper.GetConnection(FASID, LOCATION, "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
				connection.Open()
				transaction = connection.BeginTransaction(IsolationLevel.ReadCommitted)

				Using objDba As DBA.dbaMitsumoriHyoshi1 = New DBA.dbaMitsumoriHyoshi1
					'更新分の登録処理
					For Each ent As Entity.entityMitsumoriHyoshi1 In updArray
						' Every entity must be an entityMitsumoriHyoshi1; another element type
						' makes For Each throw inside Try, so the transaction is rolled back.
						objDba.Update5(transaction, ent)
					Next
				End Using

				transaction.Commit()
			Catch ex As Exception
				If Not IsNothing(transaction) Then transaction.Rollback()
				Logging.Error(ex)
				Throw
			Finally
				If Not IsNothing(transaction) Then transaction.Dispose()
				'' コネクションを閉じる
				If Not IsNothing(connection) Then connection.Dispose()
			End Try

			Return True


		End Function
		''' <summary>
		''' Same all-or-nothing batch as RegistData2, with each entity passed to Update6.
		''' </summary>
		Public Function RegistData6(ByVal updArray As ArrayList) As Boolean
			Const PROGRAM_ID As String = "RegisterData"
			Const FASID = "1"					'初期化時に分解する「_」によって配列のかず1となる値
			Const LOCATION = "大手門"

			Dim connection As System.Data.IDbConnection = Nothing
			Dim transaction As System.Data.IDbTransaction = Nothing

			Try
				' トランザクション開始
				connection = MelleRa.DBA.Helper.GetConnection(FASID, LOCATION, "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
				connection.Open()
				transaction = connection.BeginTransaction(IsolationLevel.ReadCommitted)

				Using objDba As DBA.dbaMitsumoriHyoshi1 = New DBA.dbaMitsumoriHyoshi1
					'更新分の登録処理
					For Each ent As Entity.entityMitsumoriHyoshi1 In updArray
						' One transaction covers the whole list, so the Update6 calls for all
						' entities commit together or not at all.
						objDba.Update6(transaction, ent)
					Next
				End Using

				transaction.Commit()
			Catch ex As Exception
				If Not IsNothing(transaction) Then transaction.Rollback()
				Logging.Error(ex)
				Throw
			Finally
				If Not IsNothing(transaction) Then transaction.Dispose()
				'' コネクションを閉じる
				If Not IsNothing(connection) Then connection.Dispose()
			End Try

			Return True


		End Function

		''' <summary>
		''' Same all-or-nothing batch as RegistData2, with each entity passed to Update7.
		''' </summary>
		Public Function RegistData7(ByVal updArray As ArrayList) As Boolean
			Const PROGRAM_ID As String = "RegisterData"
			Const FASID = "1"					'初期化時に分解する「_」によって配列のかず1となる値
			Const LOCATION = "大手門"

			Dim connection As System.Data.IDbConnection = Nothing
			Dim transaction As System.Data.IDbTransaction = Nothing

			Try
				' トランザクション開始
				connection = MelleRa.DBA.Helper.GetConnection(FASID, LOCATION, "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
				connection.Open()
				transaction = connection.BeginTransaction(IsolationLevel.ReadCommitted)

				Using objDba As DBA.dbaMitsumoriHyoshi1 = New DBA.dbaMitsumoriHyoshi1
					'更新分の登録処理
					For Each ent As Entity.entityMitsumoriHyoshi1 In updArray
						' An exception from Update7 on any entity undoes the earlier ones in this
						' call before it reaches the caller.
						objDba.Update7(transaction, ent)
					Next
				End Using

				transaction.Commit()
			Catch ex As Exception
				If Not IsNothing(transaction) Then transaction.Rollback()
				Logging.Error(ex)
				Throw
			Finally
				If Not IsNothing(transaction) Then transaction.Dispose()
				'' コネクションを閉じる
				If Not IsNothing(connection) Then connection.Dispose()
			End Try

			Return True

		End Function
		''' <summary>
		''' Same all-or-nothing batch as RegistData2, with each entity passed to Update8.
		''' </summary>
		Public Function RegistData8(ByVal updArray As ArrayList) As Boolean
			Const PROGRAM_ID As String = "RegisterData"
			Const FASID = "1"					'初期化時に分解する「_」によって配列のかず1となる値
			Const LOCATION = "大手門"

			Dim connection As System.Data.IDbConnection = Nothing
			Dim transaction As System.Data.IDbTransaction = Nothing

			Try
				' トランザクション開始
				connection = MelleRa.DBA.Helper.GetConnection(FASID, LOCATION, "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
				connection.Open()
				transaction = connection.BeginTransaction(IsolationLevel.ReadCommitted)

				Using objDba As DBA.dbaMitsumoriHyoshi1 = New DBA.dbaMitsumoriHyoshi1
					'更新分の登録処理
					For Each ent As Entity.entityMitsumoriHyoshi1 In updArray
						' All Update8 calls share the transaction opened above; nothing is visible
						' to other sessions until the commit.
						objDba.Update8(transaction, ent)
					Next
				End Using

				transaction.Commit()
			Catch ex As Exception
				If Not IsNothing(transaction) Then transaction.Rollback()
				Logging.Error(ex)
				Throw
			Finally
				If Not IsNothing(transaction) Then transaction.Dispose()
				'' コネクションを閉じる
				If Not IsNothing(connection) Then connection.Dispose()
			End Try

			Return True

		End Function

		''' <summary>
		''' Deletes each entity in DeleteArray through Delete0 on one transaction, so either all of
		''' the listed deletions commit or none do.
		''' </summary>
		Public Function DeleteData0(ByVal DeleteArray As ArrayList) As Boolean
			Const PROGRAM_ID As String = "RegisterData"
			Const FASID = "1"					'初期化時に分解する「_」によって配列のかず1となる値
			Const LOCATION = "大手門"

			Dim connection As System.Data.IDbConnection = Nothing
			Dim transaction As System.Data.IDbTransaction = Nothing

			Try
				' トランザクション開始
				connection = MelleRa.DBA.Helper.GetConnection(FASID, LOCATION, "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
				connection.Open()
				transaction = connection.BeginTransaction(IsolationLevel.ReadCommitted)

				Using objDba As DBA.dbaMitsumoriHyoshi1 = New DBA.dbaMitsumoriHyoshi1
					For Each ent As Entity.entityMitsumoriHyoshi1 In DeleteArray
						' If a later deletion fails, the earlier Delete0 calls in this list are
						' rolled back with it.
						objDba.Delete0(transaction, ent)
					Next
				End Using

				transaction.Commit()
			Catch ex As Exception
				If Not IsNothing(transaction) Then transaction.Rollback()
				Logging.Error(ex)
				Throw
			Finally
				If Not IsNothing(transaction) Then transaction.Dispose()
				'' コネクションを閉じる
				If Not IsNothing(connection) Then connection.Dispose()
			End Try

			Return True


		End Function




		''' <summary>
		''' Same all-or-nothing deletion batch as DeleteData0, but each entity goes to Delete
		''' instead of Delete0.
		''' </summary>
		Public Function DeleteData(ByVal DeleteArray As ArrayList) As Boolean
			Const PROGRAM_ID As String = "RegisterData"
			Const FASID = "1"					'初期化時に分解する「_」によって配列のかず1となる値
			Const LOCATION = "大手門"

			Dim connection As System.Data.IDbConnection = Nothing
			Dim transaction As System.Data.IDbTransaction = Nothing

			Try
				' トランザクション開始
				connection = MelleRa.DBA.Helper.GetConnection(FASID, LOCATION, "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
				connection.Open()
				transaction = connection.BeginTransaction(IsolationLevel.ReadCommitted)

				Using objDba As DBA.dbaMitsumoriHyoshi1 = New DBA.dbaMitsumoriHyoshi1
					For Each ent As Entity.entityMitsumoriHyoshi1 In DeleteArray
						' The deletions commit only after the last entity in DeleteArray has been
						' processed without error.
						objDba.Delete(transaction, ent)
					Next
				End Using

				transaction.Commit()
			Catch ex As Exception
				If Not IsNothing(transaction) Then transaction.Rollback()
				Logging.Error(ex)
				Throw
			Finally
				If Not IsNothing(transaction) Then transaction.Dispose()
				'' コネクションを閉じる
				If Not IsNothing(connection) Then connection.Dispose()
			End Try

			Return True


		End Function
#End Region

#Region "見積書の複写"

        ''' <summary>
        ''' 見積書エクセル明細1のデータを複写
        ''' </summary>
        ''' <param name="strSMitsumoriNo">コピー元の見積番号</param>
        ''' <param name="strDMitsumoriNo">コピー先の見積番号</param>
		Public Function CopyData(ByVal strSMitsumoriNo As String, ByVal strDMitsumoriNo As String, ByVal strMachine As String) As Boolean


			' Same connection settings as every other write method in this class, so the copy runs
			' against the same database.
			Const FASID = "1"					'初期化時に分解する「_」によって配列のかず1となる値
			Const LOCATION = "大手門"


			Dim connection As System.Data.IDbConnection = Nothing
			Dim transaction As System.Data.IDbTransaction = Nothing

			Try
				' トランザクション開始
				connection = MelleRa.DBA.Helper.GetConnection(FASID, LOCATION, "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
				connection.Open()
				transaction = connection.BeginTransaction(IsolationLevel.ReadCommitted)

                '見積書エクセル明細1データの複写
				Using objDba As DBA.dbaMitsumoriHyoshi1 = New DBA.dbaMitsumoriHyoshi1
					' The whole copy is one DBA call on the transaction; the source number,
					' destination number and strMachine are passed through without checks here.
					objDba.CopyData(transaction, strSMitsumoriNo, strDMitsumoriNo, strMachine)
				End Using

				' Committing after the DBA call means a copy that fails partway leaves the
				' destination unchanged, because the rollback below undoes it.
				transaction.Commit()

			Catch ex As Exception
				If Not IsNothing(transaction) Then transaction.Rollback()
				Logging.Error(ex)
				Throw
			Finally
				If Not IsNothing(transaction) Then transaction.Dispose()
				'' コネクションを閉じる
				If Not IsNothing(connection) Then connection.Dispose()
			End Try

			Return True
		End Function

#End Region

#Region "データの更新"

        ''' <summary>値更新</summary>
        ''' <param name="strMitsumoriNo">見積番号</param>
        ''' <param name="strColumn">カラム名</param>
        ''' <param name="objValue">値</param>
        ''' <returns>True</returns>
        Public Function UpdateValue(ByVal strMitsumoriNo As String, ByVal strColumn As String, ByVal objValue As Object) As Boolean

            ' Same fixed connection settings as the batch methods; this path writes a single value
            ' in its own transaction.
            Const FASID = "1"					'初期化時に分解する「_」によって配列のかず1となる値
            Const LOCATION = "大手門"

            Dim connection As System.Data.IDbConnection = Nothing
            Dim transaction As System.Data.IDbTransaction = Nothing

            Try
                ' トランザクション開始
                connection = MelleRa.DBA.Helper.GetConnection(FASID, LOCATION, "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
                connection.Open()
                transaction = connection.BeginTransaction(IsolationLevel.ReadCommitted)

                Using objDba As DBA.dbaMitsumoriHyoshi1 = New DBA.dbaMitsumoriHyoshi1
                    ' The column name and value are passed straight to the DBA, so any check that
                    ' the column exists happens there or in the database.
                    objDba.UpdateValue(transaction, strMitsumoriNo, strColumn, objValue)
                End Using

                transaction.Commit()

            Catch ex As Exception
                If Not IsNothing(transaction) Then transaction.Rollback()
                Logging.Error(ex)
                Throw
            Finally
                If Not IsNothing(transaction) Then transaction.Dispose()
                '' コネクションを閉じる
                If Not IsNothing(connection) Then connection.Dispose()
            End Try

            ' As with the other writes, the result is True only after the commit; a failed update
            ' surfaces as the rethrown exception.
            Return True

        End Function


#End Region


	End Class

End Namespace
