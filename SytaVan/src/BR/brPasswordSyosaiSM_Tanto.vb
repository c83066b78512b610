' Business rule layer over dbaPasswordSyosaiSM_Tanto. The read method returns a copy of the DBA's
' DataTable. Each write method opens its own connection and starts a ReadCommitted transaction,
' then makes one DBA call per entity in the given ArrayList and commits. On any exception the
' whole batch is rolled back, logged and rethrown, so callers see either every row written or
' none. Every method creates and disposes its own DBA object and connection, and no fields are
' kept, so calls share no state and need no fixed order.
Imports MelleRa.BR
Imports MelleRa.DBA
Imports EvmeFen
Imports SytaVan.DBA
Imports SytaVan.Entity

Namespace BR
    Public Class brPasswordSyosaiSM_Tanto
        Inherits BaseBusinessRule

        ''' <summary>
        ''' Left empty, so this rule adds no configuration of its own.
        ''' </summary>
        Protected Overrides Sub LoadConfigurator()

        End Sub

#Region " データ参照 "

        ''' <summary>
        ''' Returns Nothing when the DBA query returns Nothing, so callers must test for it. An
        ''' empty result comes back as an empty table with the same columns, and the three arguments
        ''' reach the DBA unchanged.
        ''' </summary>
        Public Function SelectListData(ByVal strPassword As String, ByVal blnGroup As Boolean, ByVal strKbn As String) As DataTable

            Dim dt As DataTable
            Dim dtAns As DataTable
            Dim dr As DataRow

            Using dbPasswordSyosaiSM_Tanto As New dbaPasswordSyosaiSM_Tanto
                '見積削除パスワードデータを取得
                dt = dbPasswordSyosaiSM_Tanto.SelectListData(strPassword, blnGroup, strKbn)
                If IsNothing(dt) Then
                    SelectListData = Nothing
                    Exit Function
                End If

                ' Clone copies only the column schema, and importing each row fills a separate
                ' table with the same values and row states, so the caller gets its own table
                ' rather than the DBA's.
                dtAns = dt.Clone
                For Each dr In dt.Rows
                    dtAns.ImportRow(dr)
                Next
            End Using

            Return dtAns
        End Function

#End Region


#Region " データ登録・更新・削除 "

        ''' <summary>
        ''' Inserts every entity in regArray, then updates every entity in updArray, all in one
        ''' transaction. A Nothing list, or an element that is not entityPasswordSyosaiM_Tanto,
        ''' throws inside the Try and rolls everything back. Empty lists still open a connection and
        ''' commit nothing. Failures are rethrown rather than reported as False, so the method
        ''' returns True whenever it returns.
        ''' </summary>
        Public Function RegistData(ByVal regArray As ArrayList, ByVal updArray As ArrayList) As Boolean

            Dim Connection As System.Data.IDbConnection = Nothing
            Dim Transaction As System.Data.IDbTransaction = Nothing

            Try

                Connection = Helper.GetConnection("1", "外堀")
                Connection.Open()
                ' The same transaction is handed to every DBA call, which ties the inserts and
                ' updates into one unit.
                Transaction = Connection.BeginTransaction(IsolationLevel.ReadCommitted)

                Using dbPasswordSyosaiSM_Tanto As New dbaPasswordSyosaiSM_Tanto

                    '見積削除パスワード新規データの登録
                    For Each entPasswordSyosaiM_Tanto As entityPasswordSyosaiM_Tanto In regArray
                        dbPasswordSyosaiSM_Tanto.Insert(Transaction, entPasswordSyosaiM_Tanto)
                    Next


                    '見積削除パスワード変更データの更新
                    For Each entPasswordSyosaiM_Tanto As entityPasswordSyosaiM_Tanto In updArray
                        dbPasswordSyosaiSM_Tanto.Update(Transaction, entPasswordSyosaiM_Tanto)
                    Next

                End Using

                ' Reached only after both loops finish. For example, if the third of five inserts
                ' fails, the first two are undone by the Rollback below and no update runs.
                Transaction.Commit()

            Catch ex As Exception
                ' Transaction is still Nothing if GetConnection or Open failed, so the check keeps
                ' a second exception from replacing the original one.
                If Not IsNothing(Transaction) Then Transaction.Rollback()
                '例外を標準のログハンドラで記録
                Logging.Error(ex)
                Throw
            Finally
                ' Runs on success and failure alike, and releases the transaction before the
                ' connection it belongs to.
                If Not IsNothing(Transaction) Then Transaction.Dispose()
                If Not IsNothing(Connection) Then Connection.Dispose()
            End Try

            Return True

        End Function

        ''' <summary>
        ''' Same transaction handling as RegistData, but it only runs Update2 over updArray and has
        ''' no insert step.
        ''' </summary>
        Public Function RegistData2(ByVal updArray As ArrayList) As Boolean

            Dim Connection As System.Data.IDbConnection = Nothing
            Dim Transaction As System.Data.IDbTransaction = Nothing

            Try

                Connection = Helper.GetConnection("1", "外堀")
                Connection.Open()
                Transaction = Connection.BeginTransaction(IsolationLevel.ReadCommitted)

                Using dbPasswordSyosaiSM_Tanto As New dbaPasswordSyosaiSM_Tanto

                    '見積削除パスワード変更データの更新
                    For Each entPasswordSyosaiM_Tanto As entityPasswordSyosaiM_Tanto In updArray
                        dbPasswordSyosaiSM_Tanto.Update2(Transaction, entPasswordSyosaiM_Tanto)
                    Next

                End Using

                Transaction.Commit()

            Catch ex As Exception
                If Not IsNothing(Transaction) Then Transaction.Rollback()
                '例外を標準のログハンドラで記録
                Logging.Error(ex)
                Throw
            Finally
                If Not IsNothing(Transaction) Then Transaction.Dispose()
                If Not IsNothing(Connection) Then Connection.Dispose()
            End Try

            Return True

        End Function

        ''' <summary>
        ''' Deletes every entity in DeleteArray through Delete in one transaction, so one failing
        ''' delete undoes all earlier ones in the batch.
        ''' </summary>
        Public Function DeleteData(ByVal DeleteArray As ArrayList) As Boolean
            Dim Connection As System.Data.IDbConnection = Nothing
            Dim Transaction As System.Data.IDbTransaction = Nothing

            Try
                Connection = Helper.GetConnection("1", "外堀")
                Connection.Open()
                Transaction = Connection.BeginTransaction(IsolationLevel.ReadCommitted)

                Using dbPasswordSyosaiSM_Tanto As New dbaPasswordSyosaiSM_Tanto
                    For Each entPasswordSyosaiM_Tanto As entityPasswordSyosaiM_Tanto In DeleteArray
                        dbPasswordSyosaiSM_Tanto.Delete(Transaction, entPasswordSyosaiM_Tanto)
                    Next

                End Using
                Transaction.Commit()
            Catch ex As Exception
                If Not IsNothing(Transaction) Then Transaction.Rollback()
                '例外を標準のログハンドラで記録
                Logging.Error(ex)
                Throw
            Finally
                If Not IsNothing(Transaction) Then Transaction.Dispose()
                If Not IsNothing(Connection) Then Connection.Dispose()
            End Try
            Return True
        End Function

        ''' <summary>
        ''' Identical to DeleteData except that each entity goes through Delete2.
        ''' </summary>
        Public Function DeleteData2(ByVal DeleteArray As ArrayList) As Boolean
            Dim Connection As System.Data.IDbConnection = Nothing
            Dim Transaction As System.Data.IDbTransaction = Nothing

            Try
                Connection = Helper.GetConnection("1", "外堀")
                Connection.Open()
                Transaction = Connection.BeginTransaction(IsolationLevel.ReadCommitted)

                Using dbPasswordSyosaiSM_Tanto As New dbaPasswordSyosaiSM_Tanto
                    For Each entPasswordSyosaiM_Tanto As entityPasswordSyosaiM_Tanto In DeleteArray
                        dbPasswordSyosaiSM_Tanto.Delete2(Transaction, entPasswordSyosaiM_Tanto)
                    Next

                End Using
                Transaction.Commit()
            Catch ex As Exception
                If Not IsNothing(Transaction) Then Transaction.Rollback()
                '例外を標準のログハンドラで記録
                Logging.Error(ex)
                Throw
            Finally
                If Not IsNothing(Transaction) Then Transaction.Dispose()
                If Not IsNothing(Connection) Then Connection.Dispose()
            End Try
            Return True
        End Function

#End Region

    End Class

End Namespace
