' Business rules for rows of the TenkenMitsumoriMeisai data, keyed by MitsumoriNo, GyoNo and
' Gyoichi (also called KojiGyo or KojiGyoIchi), with all database work passed to
' dbaTenkenMitsumoriMeisai. The two read methods call the data-access object directly, with no
' transaction. Every write method follows the same sequence: open its own connection through
' Helper.GetConnection with the same fixed arguments, begin a ReadCommitted transaction, run one
' or more dba calls on it, then commit. On any exception the transaction is rolled back, the error
' is logged and rethrown, and the transaction and then the connection are disposed. The methods
' share no state, so two calls such as DeleteData followed by RegistData run in two separate
' transactions with two commits, not one.
Option Strict On
Option Explicit On

Imports System.Runtime.InteropServices
Imports SytaVan.DBA
Imports SytaVan.Entity
Imports MelleRa.DBA
Imports EvmeFen

Namespace BR
	''' <summary>
	''' Holds no fields, so one instance can serve any number of calls, and each write method is
	''' atomic only within itself.
	''' </summary>
	Public Class brTenkenMitsumoriMeisai
        Inherits MelleRa.BR.BaseBusinessRule


#Region " Overrides "

		''' <summary>
		''' 設定ファイルの読込み処理
		''' </summary>
		''' <remarks></remarks>
		Protected Overrides Sub LoadConfigurator()
			'-- do nothing --
		End Sub

#End Region

#Region " Select_Method "

        ''' <summary>
        ''' Each key defaults to an empty string, so callers can leave out trailing keys; how an
        ''' empty key narrows the query is decided by dbaTenkenMitsumoriMeisai.SelectListData.
        ''' </summary>
        Public Function SelectListData(Optional ByVal strMitsumoriNo As String = "", Optional ByVal strGyoNo As String = "", _
                                       Optional ByVal strGyoichi As String = "") As DataTable
            ' The Using block disposes the data-access object even when the query throws; no
            ' exception is caught here, so query errors reach the caller unlogged.
            Using dba As New dbaTenkenMitsumoriMeisai

                Dim dt As DataTable = dba.SelectListData(strMitsumoriNo, strGyoNo, strGyoichi)

                ' A Nothing result is passed straight back instead of calling Copy on it, which
                ' would raise NullReferenceException, so callers must test for Nothing before use.
                If IsNothing(dt) Then
                    Return Nothing
                End If

                ' Copy duplicates both the schema and the rows, so the caller gets a table
                ' distinct from the one built inside the Using block, and edits to it cannot reach
                ' the data-access object.
                Return dt.Copy
            End Using
        End Function

        ''' <summary>
        ''' データ取得処理
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function SelectUserEntity(ByVal strMitsumoriNo As String, ByVal strGyoNo As String, _
                                         ByVal strGyoichi As String) As Entity.entityTenkenMitsumoriMeisai
            ' Returns exactly what SelectUserData yields for the three keys; unlike
            ' SelectListData, no copy is made and there is no explicit Nothing check here.
            Dim login As New entityTenkenMitsumoriMeisai

            ' No transaction is opened for this read, so it sees only committed data under the
            ' connection's default behaviour.
            Using dba As New dbaTenkenMitsumoriMeisai
                login = dba.SelectUserData(strMitsumoriNo, strGyoNo, strGyoichi)
            End Using

            Return login
        End Function
#End Region

#Region " Update_Method "

		''' <summary>
		''' データ削除処理
		''' </summary>
		''' <param name="delArray">削除対象データ</param>
		''' <returns></returns>
		''' <remarks></remarks>
		Public Function DeleteData(ByVal delArray As ArrayList) As Boolean

			' Both are declared before the Try so that Catch and Finally can test them; if
			' GetConnection or Open throws, transaction is still Nothing and rollback is skipped.
			Dim connection As System.Data.IDbConnection = Nothing
			Dim transaction As System.Data.IDbTransaction = Nothing

			' Every write method in this region repeats this Try/Catch/Finally shape, so a change
			' to connection or error handling must be made in each of them.
			Try
				'-- データベースコネクション作成
                connection = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
				' The connection has to be open before BeginTransaction, which fails on a closed
				' connection.
				connection.Open()

				'-- データベーストランザクション開始
				transaction = connection.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)

				'-- データベース処理実行
				Using dba As New dbaTenkenMitsumoriMeisai
					'-- 削除処理実行
					For Each entity As entityTenkenMitsumoriMeisai In delArray
                        ' Each delete runs on the one shared transaction, so if the third of five
                        ' entities fails, the first two deletes are rolled back too. An element
                        ' that is not an entityTenkenMitsumoriMeisai raises InvalidCastException
                        ' inside the Try and takes the same rollback path. An empty list commits
                        ' an empty transaction and returns True; a Nothing list makes For Each
                        ' throw NullReferenceException.
                        dba.Delete(transaction, entity)
                    Next
				End Using

				'-- データベーストランザクションコミット
				transaction.Commit()

			Catch ex As Exception

				'-- データベーストランザクションロールバック
				If Not IsNothing(transaction) Then
					' Rollback happens only when the transaction was begun; a failure in
					' GetConnection or Open leaves nothing to undo.
					transaction.Rollback()
				End If

				'-- Errorログ書き込み
				Logging.Error(ex)
				' A bare Throw rethrows the original exception with its stack trace intact, so
				' callers see the database error and not a wrapper.
				Throw

			Finally

				'-- データベーストランザクション破棄
				If Not IsNothing(transaction) Then
					' The transaction is disposed before its connection, on success and on failure
					' alike, so neither is left open after the method ends.
					transaction.Dispose()
				End If

				'-- データベースコネクション破棄
				If Not IsNothing(connection) Then
					' The connection is disposed last because the transaction depends on it.
					connection.Dispose()
				End If
			End Try

			' Reached only when commit succeeded; every failure leaves through the rethrow, so the
			' method never returns False.
			Return True
		End Function

        ''' <summary>
        ''' Same all-or-nothing loop as DeleteData, but each entity goes to dba.Delete1, so the rows
        ''' removed per entity depend on that data-access method.
        ''' </summary>
        Public Function DeleteData1(ByVal delArray As ArrayList) As Boolean

            Dim connection As System.Data.IDbConnection = Nothing
            Dim transaction As System.Data.IDbTransaction = Nothing

            Try
                '-- データベースコネクション作成
                connection = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
                connection.Open()

                '-- データベーストランザクション開始
                transaction = connection.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)

                '-- データベース処理実行
                Using dba As New dbaTenkenMitsumoriMeisai
                    '-- 削除処理実行
                    For Each entity As entityTenkenMitsumoriMeisai In delArray
                        ' All entities share one transaction; a failure on any entity undoes the
                        ' deletes already made for the earlier ones.
                        dba.Delete1(transaction, entity)
                    Next
                End Using

                '-- データベーストランザクションコミット
                transaction.Commit()

            Catch ex As Exception

                '-- データベーストランザクションロールバック
                If Not IsNothing(transaction) Then
                    transaction.Rollback()
                End If

                '-- Errorログ書き込み
                Logging.Error(ex)
                Throw

            Finally

                '-- データベーストランザクション破棄
                If Not IsNothing(transaction) Then
                    transaction.Dispose()
                End If

                '-- データベースコネクション破棄
                If Not IsNothing(connection) Then
                    connection.Dispose()
                End If
            End Try

            Return True
        End Function

        ''' <summary>
        ''' Same batch delete pattern, with each entity handled by dba.Delete2.
        ''' </summary>
        Public Function DeleteData2(ByVal delArray As ArrayList) As Boolean

            Dim connection As System.Data.IDbConnection = Nothing
            Dim transaction As System.Data.IDbTransaction = Nothing

            Try
                '-- データベースコネクション作成
                connection = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
                connection.Open()

                '-- データベーストランザクション開始
                transaction = connection.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)

                '-- データベース処理実行
                Using dba As New dbaTenkenMitsumoriMeisai
                    '-- 削除処理実行
                    For Each entity As entityTenkenMitsumoriMeisai In delArray
                        ' An empty delArray still opens a connection and commits an empty
                        ' transaction before returning True.
                        dba.Delete2(transaction, entity)
                    Next
                End Using

                '-- データベーストランザクションコミット
                transaction.Commit()

            Catch ex As Exception

                '-- データベーストランザクションロールバック
                If Not IsNothing(transaction) Then
                    transaction.Rollback()
                End If

                '-- Errorログ書き込み
                Logging.Error(ex)
                Throw

            Finally

                '-- データベーストランザクション破棄
                If Not IsNothing(transaction) Then
                    transaction.Dispose()
                End If

                '-- データベースコネクション破棄
                If Not IsNothing(connection) Then
                    connection.Dispose()
                End If
            End Try

            Return True
        End Function

        ''' <summary>
        ''' Same batch delete pattern, with each entity handled by dba.Delete3.
        ''' </summary>
        Public Function DeleteData3(ByVal delArray As ArrayList) As Boolean

            Dim connection As System.Data.IDbConnection = Nothing
            Dim transaction As System.Data.IDbTransaction = Nothing

            Try
                '-- データベースコネクション作成
                connection = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
                connection.Open()

                '-- データベーストランザクション開始
                transaction = connection.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)

                '-- データベース処理実行
                Using dba As New dbaTenkenMitsumoriMeisai
                    '-- 削除処理実行
                    For Each entity As entityTenkenMitsumoriMeisai In delArray
                        ' Any exception in the loop, including a cast failure for an element of
                        ' the wrong type, rolls back the whole batch.
                        dba.Delete3(transaction, entity)
                    Next
                End Using

                '-- データベーストランザクションコミット
                transaction.Commit()

            Catch ex As Exception

                '-- データベーストランザクションロールバック
                If Not IsNothing(transaction) Then
                    transaction.Rollback()
                End If

                '-- Errorログ書き込み
                Logging.Error(ex)
                Throw

            Finally

                '-- データベーストランザクション破棄
                If Not IsNothing(transaction) Then
                    transaction.Dispose()
                End If

                '-- データベースコネクション破棄
                If Not IsNothing(connection) Then
                    connection.Dispose()
                End If
            End Try

            Return True
        End Function

        ''' <summary>
        ''' Deletes by key values rather than entities, in one data-access call; the row key is
        ''' taken as Integer and the GyoNo as Decimal, so callers holding string keys must convert
        ''' them first.
        ''' </summary>
        Public Function DeleteData4(ByVal strMitsumoriNo As String, ByVal intKojiGyoIchi As Integer, _
                                    ByVal decGyoNo As Decimal) As Boolean

            Dim connection As System.Data.IDbConnection = Nothing
            Dim transaction As System.Data.IDbTransaction = Nothing

            Try
                '-- データベースコネクション作成
                connection = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
                connection.Open()

                '-- データベーストランザクション開始
                transaction = connection.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)

                '-- データベース処理実行
                Using dba As New dbaTenkenMitsumoriMeisai
                    ' A single call inside the transaction, so whatever Delete4 removes is
                    ' committed or rolled back as one unit.
                    dba.Delete4(transaction, strMitsumoriNo, intKojiGyoIchi, decGyoNo)
                End Using

                '-- データベーストランザクションコミット
                transaction.Commit()

            Catch ex As Exception

                '-- データベーストランザクションロールバック
                If Not IsNothing(transaction) Then
                    transaction.Rollback()
                End If

                '-- Errorログ書き込み
                Logging.Error(ex)
                Throw

            Finally

                '-- データベーストランザクション破棄
                If Not IsNothing(transaction) Then
                    transaction.Dispose()
                End If

                '-- データベースコネクション破棄
                If Not IsNothing(connection) Then
                    connection.Dispose()
                End If
            End Try

            Return True
        End Function

        ''' <summary>
        ''' Takes a start and end GyoNo as Decimal values; which rows between them are removed, and
        ''' whether the bounds are inclusive, is decided by dba.Delete5.
        ''' </summary>
        Public Function DeleteData5(ByVal strMitsumoriNo As String, ByVal intKojiGyoIchi As Integer, _
                                    ByVal decGyoNoS As Decimal, ByVal decGyoNoE As Decimal) As Boolean

            Dim connection As System.Data.IDbConnection = Nothing
            Dim transaction As System.Data.IDbTransaction = Nothing

            Try
                '-- データベースコネクション作成
                connection = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
                connection.Open()

                '-- データベーストランザクション開始
                transaction = connection.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)

                '-- データベース処理実行
                Using dba As New dbaTenkenMitsumoriMeisai
                    ' The whole range is removed in one data-access call on the shared
                    ' transaction, so a failure leaves every row in the range in place.
                    dba.Delete5(transaction, strMitsumoriNo, intKojiGyoIchi, decGyoNoS, decGyoNoE)
                End Using

                '-- データベーストランザクションコミット
                transaction.Commit()

            Catch ex As Exception

                '-- データベーストランザクションロールバック
                If Not IsNothing(transaction) Then
                    transaction.Rollback()
                End If

                '-- Errorログ書き込み
                Logging.Error(ex)
                Throw

            Finally

                '-- データベーストランザクション破棄
                If Not IsNothing(transaction) Then
                    transaction.Dispose()
                End If

                '-- データベースコネクション破棄
                If Not IsNothing(connection) Then
                    connection.Dispose()
                End If
            End Try

            Return True
        End Function

        ''' <summary>
        ''' Applies updates and inserts as one unit: both lists run on the same transaction, so a
        ''' failing third insert after two successful updates rolls back all five changes.
        ''' </summary>
        Public Function RegistData(ByVal regArray As ArrayList, ByVal updArray As ArrayList) As Boolean

            Dim connection As System.Data.IDbConnection = Nothing
            Dim transaction As System.Data.IDbTransaction = Nothing

            Try
                '-- データベースコネクション作成
                connection = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
                connection.Open()

                '-- データベーストランザクション開始
                transaction = connection.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)

                '-- データベース処理実行
                Using dba As New dbaTenkenMitsumoriMeisai
                    '-- 更新処理実行
                    For Each entity As entityTenkenMitsumoriMeisai In updArray
                        ' Updates run before inserts, so rows added in this call are never touched
                        ' by the update loop. If updArray is Nothing, For Each throws and no
                        ' inserts are attempted.
                        dba.Update(transaction, entity)
                    Next

                    '-- 登録処理実行
                    For Each entity As entityTenkenMitsumoriMeisai In regArray
                        ' Each element of regArray must be an entityTenkenMitsumoriMeisai; any
                        ' other type throws InvalidCastException and rolls back the updates made
                        ' above.
                        dba.Insert(transaction, entity)
                    Next
                End Using

                '-- データベーストランザクションコミット
                transaction.Commit()


            Catch ex As Exception

                '-- データベーストランザクションロールバック
                If Not IsNothing(transaction) Then
                    transaction.Rollback()
                End If

                '-- Errorログ書き込み
                EvmeFen.Logging.Error(ex)
                Throw

            Finally
                '-- データベーストランザクション破棄
                If Not IsNothing(transaction) Then
                    transaction.Dispose()
                End If

                '-- データベースコネクション破棄
                If Not IsNothing(connection) Then
                    connection.Dispose()
                End If
            End Try

            Return True
        End Function

        ''' <summary>
        ''' Here the keys arrive as strings, including the start and end GyoNo, together with an
        ''' integer intAddValue; how that value is applied across the range is defined by
        ''' dba.Update3.
        ''' </summary>
        Public Function RegistData3(ByVal strMitsumoriNo As String, ByVal strKojiGyo As String, _
                                    ByVal intAddValue As Integer, ByVal strGyoNoS As String, _
                                    ByVal strGyoNoE As String) As Boolean


            Dim connection As System.Data.IDbConnection = Nothing
            Dim transaction As System.Data.IDbTransaction = Nothing

            Try
                '-- データベースコネクション作成
                connection = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
                connection.Open()

                '-- データベーストランザクション開始
                transaction = connection.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)

                '-- データベース処理実行
                Using dba As New dbaTenkenMitsumoriMeisai
                    '-- 更新処理実行
                    dba.Update3(transaction, strMitsumoriNo, strKojiGyo, intAddValue, strGyoNoS, strGyoNoE)

                End Using

                '-- データベーストランザクションコミット
                transaction.Commit()


            Catch ex As Exception

                '-- データベーストランザクションロールバック
                If Not IsNothing(transaction) Then
                    transaction.Rollback()
                End If

                '-- Errorログ書き込み
                EvmeFen.Logging.Error(ex)
                Throw

            Finally
                '-- データベーストランザクション破棄
                If Not IsNothing(transaction) Then
                    transaction.Dispose()
                End If

                '-- データベースコネクション破棄
                If Not IsNothing(connection) Then
                    connection.Dispose()
                End If
            End Try

            Return True
        End Function

        ''' <summary>
        ''' Same all-or-nothing loop as RegistData's update half, but each entity is written through
        ''' dba.Update4 and nothing is inserted.
        ''' </summary>
        Public Function RegistData4(ByVal updArray As ArrayList) As Boolean

            Dim connection As System.Data.IDbConnection = Nothing
            Dim transaction As System.Data.IDbTransaction = Nothing

            Try
                '-- データベースコネクション作成
                connection = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
                connection.Open()

                '-- データベーストランザクション開始
                transaction = connection.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)

                '-- データベース処理実行
                Using dba As New dbaTenkenMitsumoriMeisai
                    '-- 更新処理実行
                    For Each entity As entityTenkenMitsumoriMeisai In updArray
                        ' Elements of updArray are cast to entityTenkenMitsumoriMeisai; a wrong
                        ' element type or a Nothing list takes the rollback path and is rethrown.
                        dba.Update4(transaction, entity)
                    Next

                End Using

                '-- データベーストランザクションコミット
                transaction.Commit()


            Catch ex As Exception

                '-- データベーストランザクションロールバック
                If Not IsNothing(transaction) Then
                    transaction.Rollback()
                End If

                '-- Errorログ書き込み
                EvmeFen.Logging.Error(ex)
                Throw

            Finally
                '-- データベーストランザクション破棄
                If Not IsNothing(transaction) Then
                    transaction.Dispose()
                End If

                '-- データベースコネクション破棄
                If Not IsNothing(connection) Then
                    connection.Dispose()
                End If
            End Try

            Return True
        End Function

        ''' <summary>
        ''' Runs a single dba.Update5 for one MitsumoriNo and KojiGyo pair inside its own
        ''' transaction.
        ''' </summary>
        Public Function RegistData5(ByVal strMitsumoriNo As String, ByVal strKojiGyo As String) As Boolean

            Dim connection As System.Data.IDbConnection = Nothing
            Dim transaction As System.Data.IDbTransaction = Nothing

            Try
                '-- データベースコネクション作成
                connection = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
                connection.Open()

                '-- データベーストランザクション開始
                transaction = connection.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)

                '-- データベース処理実行
                Using dba As New dbaTenkenMitsumoriMeisai
                    '-- 更新処理実行
                    dba.Update5(transaction, strMitsumoriNo, strKojiGyo)

                End Using

                '-- データベーストランザクションコミット
                transaction.Commit()


            Catch ex As Exception

                '-- データベーストランザクションロールバック
                If Not IsNothing(transaction) Then
                    transaction.Rollback()
                End If

                '-- Errorログ書き込み
                EvmeFen.Logging.Error(ex)
                Throw

            Finally
                '-- データベーストランザクション破棄
                If Not IsNothing(transaction) Then
                    transaction.Dispose()
                End If

                '-- データベースコネクション破棄
                If Not IsNothing(connection) Then
                    connection.Dispose()
                End If
            End Try

            Return True
        End Function


        ''' <summary>
        ''' Same single-call shape as RegistData5, with the work done by dba.Update6 for the same
        ''' pair of keys.
        ''' </summary>
        Public Function RegistData6(ByVal strMitsumoriNo As String, ByVal strKojiGyo As String) As Boolean

            Dim connection As System.Data.IDbConnection = Nothing
            Dim transaction As System.Data.IDbTransaction = Nothing

            Try
                '-- データベースコネクション作成
                connection = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
                connection.Open()

                '-- データベーストランザクション開始
                transaction = connection.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)

                '-- データベース処理実行
                Using dba As New dbaTenkenMitsumoriMeisai
                    '-- 更新処理実行
                    dba.Update6(transaction, strMitsumoriNo, strKojiGyo)

                End Using

                '-- データベーストランザクションコミット
                transaction.Commit()


            Catch ex As Exception

                '-- データベーストランザクションロールバック
                If Not IsNothing(transaction) Then
                    transaction.Rollback()
                End If

                '-- Errorログ書き込み
                EvmeFen.Logging.Error(ex)
                Throw

            Finally
                '-- データベーストランザクション破棄
                If Not IsNothing(transaction) Then
                    transaction.Dispose()
                End If

                '-- データベースコネクション破棄
                If Not IsNothing(connection) Then
                    connection.Dispose()
                End If
            End Try

            Return True
        End Function

        ''' <summary>
        ''' Copies rows from the old MitsumoriNo and KojiGyo pair to the new pair through one
        ''' dba.Insert2 call, so the copy is committed whole or not at all.
        ''' </summary>
        Public Function CopyData(ByVal strOldMitsumoriNo As String, ByVal strNewMitsumoriNo As String, _
                                 ByVal strOldKojiGyo As String, ByVal strNewKojiGyo As String) As Boolean

            Dim connection As System.Data.IDbConnection = Nothing
            Dim transaction As System.Data.IDbTransaction = Nothing

            Try
                '-- データベースコネクション作成
                connection = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
                connection.Open()

                '-- データベーストランザクション開始
                transaction = connection.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)

                '-- データベース処理実行
                Using dba As New dbaTenkenMitsumoriMeisai
                    '-- 複写処理実行
                    dba.Insert2(transaction, strOldMitsumoriNo, strNewMitsumoriNo, strOldKojiGyo, strNewKojiGyo)

                End Using

                '-- データベーストランザクションコミット
                transaction.Commit()


            Catch ex As Exception

                '-- データベーストランザクションロールバック
                If Not IsNothing(transaction) Then
                    transaction.Rollback()
                End If

                '-- Errorログ書き込み
                EvmeFen.Logging.Error(ex)
                Throw

            Finally
                '-- データベーストランザクション破棄
                If Not IsNothing(transaction) Then
                    transaction.Dispose()
                End If

                '-- データベースコネクション破棄
                If Not IsNothing(connection) Then
                    connection.Dispose()
                End If
            End Try

            Return True
        End Function

        ''' <summary>
        ''' Copies data from the source MitsumoriNo to the destination one, passing strMachine
        ''' through to dba.CopyData; what that value is used for is decided there.
        ''' </summary>
        Public Function CopyData2(ByVal strSMitsumoriNo As String, ByVal strDMitsumoriNo As String, ByVal strMachine As String) As Boolean

            Dim connection As System.Data.IDbConnection = Nothing
            Dim transaction As System.Data.IDbTransaction = Nothing

            Try
                '-- データベースコネクション作成
                connection = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
                connection.Open()

                '-- データベーストランザクション開始
                transaction = connection.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)

                '-- データベース処理実行
                Using dba As New dbaTenkenMitsumoriMeisai
                    '-- 複写処理実行
                    dba.CopyData(transaction, strSMitsumoriNo, strDMitsumoriNo, strMachine)

                End Using

                '-- データベーストランザクションコミット
                transaction.Commit()


            Catch ex As Exception

                '-- データベーストランザクションロールバック
                If Not IsNothing(transaction) Then
                    transaction.Rollback()
                End If

                '-- Errorログ書き込み
                EvmeFen.Logging.Error(ex)
                Throw

            Finally
                '-- データベーストランザクション破棄
                If Not IsNothing(transaction) Then
                    transaction.Dispose()
                End If

                '-- データベースコネクション破棄
                If Not IsNothing(connection) Then
                    connection.Dispose()
                End If
            End Try

            ' As in the other write methods, True means the commit succeeded; failures reach the
            ' caller only as the rethrown exception.
            Return True
        End Function

#End Region


    End Class
End Namespace
