' Wraps the SytaVan.DBA.dbaMitsumoriKoji data-access class with two kinds of entry points. The
' read methods return a DataTable detached from the DBA's own table, or an entity. The write
' methods run one or more DBA calls inside a single transaction. Each write method opens its own
' connection, begins a ReadCommitted transaction, passes it to every DBA call, and commits only
' after all calls return. Any exception rolls the whole batch back, is logged and is rethrown, so
' a caller gets either True or an exception, never False. No state is shared between calls,
' because the connection, transaction and DBA instance are created and disposed inside each
' method.
Namespace BR
    Public Class brMitsumoriKoji
        Inherits MelleRa.BR.BaseBusinessRule

        ''' <summary>
        ''' Left empty, so this rule adds no configuration steps of its own to the base class.
        ''' </summary>
        Protected Overrides Sub LoadConfigurator()

        End Sub

        ''' <summary>
        ''' Both filters default to empty strings, and are passed to the DBA query exactly as given.
        ''' Returns Nothing when the DBA returns Nothing, and otherwise returns a new table with the
        ''' same columns and rows.
        ''' </summary>
        Public Function SelectListData(Optional ByVal strMitsumoriNo As String = "", Optional ByVal strGyoichi As String = "") As DataTable

            Using dbaMitsumoriKoji As New SytaVan.DBA.dbaMitsumoriKoji
                Dim tblWk As DataTable = dbaMitsumoriKoji.SelectListData(strMitsumoriNo, strGyoichi)
                If IsNothing(tblWk) Then Return Nothing
                ' Clone copies only the schema (columns and constraints), so the result starts
                ' empty and is filled row by row below.
                Dim tblResult As DataTable = tblWk.Clone

                '各明細行分、格納
                For Each drWk As DataRow In tblWk.Rows
                    ' ImportRow copies the row's values into the new table. The returned table
                    ' therefore does not share rows with tblWk, which is released when the DBA
                    ' object is disposed.
                    tblResult.ImportRow(drWk)
                Next
                Return tblResult
            End Using
        End Function

        ''' <summary>
        ''' The value returned is whatever SelectUserData produces for the three keys.
        ''' </summary>
        Public Function SelectUserEntity(ByVal strMitsumoriNo As String, ByVal strGyoichi As String, ByVal strMeisaiCode As String) As Entity.entityMitsumoriKoji

            ' This new entity is overwritten by the assignment inside the Using block, so it is
            ' only seen if the DBA constructor throws first. In that case the exception propagates
            ' and nothing is returned.
            SelectUserEntity = New Entity.entityMitsumoriKoji

            Using dbaMitsumoriKoji As New SytaVan.DBA.dbaMitsumoriKoji
                SelectUserEntity = dbaMitsumoriKoji.SelectUserData(strMitsumoriNo, strGyoichi, strMeisaiCode)
            End Using
        End Function

        ''' <summary>
        ''' Deletes each entity in delArray through Delete0 in one transaction, so either all
        ''' deletions persist or none do. An empty list commits an empty transaction and returns
        ''' True. An element that is not an entityMitsumoriKoji fails the For Each cast, which rolls
        ''' back any deletions already made.
        ''' </summary>
        Public Function DeleteData0(ByVal delArray As ArrayList) As Boolean

            Dim dbCnn As System.Data.IDbConnection = Nothing
            Dim dbTran As System.Data.IDbTransaction = Nothing
            Try
                ' A fresh connection per call, so the transaction below covers only the work done
                ' in this method.
                dbCnn = MelleRa.DBA.Helper.GetConnection("1", "大手門", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
                dbCnn.Open()
                ' Every DBA call in this method receives dbTran, which ties the whole loop to one
                ' commit or rollback.
                dbTran = dbCnn.BeginTransaction(IsolationLevel.ReadCommitted)
                Using dbaMitsumoriKoji As New SytaVan.DBA.dbaMitsumoriKoji
                    For Each entWk As SytaVan.Entity.entityMitsumoriKoji In delArray
                        dbaMitsumoriKoji.Delete0(dbTran, entWk)
                    Next
                End Using
                ' Reached only when every Delete0 call has returned without an exception.
                dbTran.Commit()
            Catch ex As Exception
                ' dbTran is still Nothing if GetConnection, Open or BeginTransaction failed, so
                ' there is nothing to roll back in that case.
                If Not IsNothing(dbTran) Then dbTran.Rollback()
                EvmeFen.Logging.Error(ex)       '2012/06/12 ログ出力追加
                ' A bare Throw rethrows the same exception with its original stack trace, after it
                ' has been logged.
                Throw
            Finally
                ' Runs on both success and failure, disposing the transaction before the
                ' connection that owns it.
                If Not IsNothing(dbTran) Then dbTran.Dispose()
                If Not IsNothing(dbCnn) Then dbCnn.Dispose()
            End Try
            ' Only reachable after a commit, since every failure path rethrows.
            Return True
        End Function

        ''' <summary>
        ''' Removes data for one strMitsumoriNo through a single Delete call, with the same
        ''' transaction, rollback and logging pattern as DeleteData0.
        ''' </summary>
        Public Function DeleteData(ByVal strMitsumoriNo As String) As Boolean

            Dim dbCnn As System.Data.IDbConnection = Nothing
            Dim dbTran As System.Data.IDbTransaction = Nothing
            Try
                dbCnn = MelleRa.DBA.Helper.GetConnection("1", "大手門", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
                dbCnn.Open()
                dbTran = dbCnn.BeginTransaction(IsolationLevel.ReadCommitted)
                Using dbaMitsumoriKoji As New SytaVan.DBA.dbaMitsumoriKoji
                    dbaMitsumoriKoji.Delete(dbTran, strMitsumoriNo)
                End Using
                dbTran.Commit()
            Catch ex As Exception
                If Not IsNothing(dbTran) Then dbTran.Rollback()
                EvmeFen.Logging.Error(ex)       '2012/06/12 ログ出力追加
                Throw
            Finally
                If Not IsNothing(dbTran) Then dbTran.Dispose()
                If Not IsNothing(dbCnn) Then dbCnn.Dispose()
            End Try
            Return True
        End Function

        ''' <summary>
        ''' Same all-or-nothing loop as DeleteData0, but each entity goes through Delete2 instead of
        ''' Delete0.
        ''' </summary>
        Public Function DeleteData2(ByVal delArray As ArrayList) As Boolean

            Dim dbCnn As System.Data.IDbConnection = Nothing
            Dim dbTran As System.Data.IDbTransaction = Nothing
            Try
                dbCnn = MelleRa.DBA.Helper.GetConnection("1", "大手門", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
                dbCnn.Open()
                dbTran = dbCnn.BeginTransaction(IsolationLevel.ReadCommitted)
                Using dbaMitsumoriKoji As New SytaVan.DBA.dbaMitsumoriKoji
                    For Each entWk As SytaVan.Entity.entityMitsumoriKoji In delArray
                        dbaMitsumoriKoji.Delete2(dbTran, entWk)
                    Next
                End Using
                dbTran.Commit()
            Catch ex As Exception
                If Not IsNothing(dbTran) Then dbTran.Rollback()
                EvmeFen.Logging.Error(ex)       '2012/06/12 ログ出力追加
                Throw
            Finally
                If Not IsNothing(dbTran) Then dbTran.Dispose()
                If Not IsNothing(dbCnn) Then dbCnn.Dispose()
            End Try
            Return True
        End Function

        ''' <summary>
        ''' Passes one number and one decGyoichi value to Delete3. Here the second key is a Decimal,
        ''' whereas the select methods take it as a String.
        ''' </summary>
        Public Function DeleteData3(ByVal strMitsumoriNo As String, ByVal decGyoichi As Decimal) As Boolean

            Dim dbCnn As System.Data.IDbConnection = Nothing
            Dim dbTran As System.Data.IDbTransaction = Nothing
            Try
                dbCnn = MelleRa.DBA.Helper.GetConnection("1", "大手門", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
                dbCnn.Open()
                dbTran = dbCnn.BeginTransaction(IsolationLevel.ReadCommitted)
                Using dbaMitsumoriKoji As New SytaVan.DBA.dbaMitsumoriKoji
                    dbaMitsumoriKoji.Delete3(dbTran, strMitsumoriNo, decGyoichi)
                End Using
                dbTran.Commit()
            Catch ex As Exception
                If Not IsNothing(dbTran) Then dbTran.Rollback()
                EvmeFen.Logging.Error(ex)       '2012/06/12 ログ出力追加
                Throw
            Finally
                If Not IsNothing(dbTran) Then dbTran.Dispose()
                If Not IsNothing(dbCnn) Then dbCnn.Dispose()
            End Try
            Return True
        End Function

        ''' <summary>
        ''' Applies updates and inserts as one unit, so a failure in any Insert also undoes the
        ''' updates that came before it.
        ''' </summary>
        Public Function RegistData(ByVal regArray As ArrayList, ByVal updArray As ArrayList, ByVal upKosu As Boolean) As Boolean

            Dim dbCnn As System.Data.IDbConnection = Nothing
            Dim dbTran As System.Data.IDbTransaction = Nothing
            Try
                dbCnn = MelleRa.DBA.Helper.GetConnection("1", "大手門", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
                dbCnn.Open()
                dbTran = dbCnn.BeginTransaction(IsolationLevel.ReadCommitted)
                Using dbaMitsumoriKoji As New SytaVan.DBA.dbaMitsumoriKoji
                    ' All updates run before any insert. The same upKosu flag is passed unchanged
                    ' to every Update call.
                    For Each entWk As SytaVan.Entity.entityMitsumoriKoji In updArray
                        dbaMitsumoriKoji.Update(dbTran, entWk, upKosu)
                    Next

                    ' Inserts follow the updates on the same transaction, so they run after those
                    ' updates within that transaction.
                    For Each entWk As SytaVan.Entity.entityMitsumoriKoji In regArray
                        dbaMitsumoriKoji.Insert(dbTran, entWk)
                    Next
                End Using
                dbTran.Commit()
            Catch ex As Exception
                If Not IsNothing(dbTran) Then dbTran.Rollback()
                EvmeFen.Logging.Error(ex)       '2012/06/12 ログ出力追加
                Throw
            Finally
                If Not IsNothing(dbTran) Then dbTran.Dispose()
                If Not IsNothing(dbCnn) Then dbCnn.Dispose()
            End Try
            Return True

        End Function

        ''' <summary>
        ''' Runs Update2 for each entity in updArray under one transaction. An empty list commits
        ''' nothing and returns True.
        ''' </summary>
        Public Function RegistData2(ByVal updArray As ArrayList) As Boolean

            Dim dbCnn As System.Data.IDbConnection = Nothing
            Dim dbTran As System.Data.IDbTransaction = Nothing
            Try
                dbCnn = MelleRa.DBA.Helper.GetConnection("1", "大手門", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
                dbCnn.Open()
                dbTran = dbCnn.BeginTransaction(IsolationLevel.ReadCommitted)
                Using dbaMitsumoriKoji As New SytaVan.DBA.dbaMitsumoriKoji
                    For Each entWk As SytaVan.Entity.entityMitsumoriKoji In updArray
                        dbaMitsumoriKoji.Update2(dbTran, entWk)
                    Next
                End Using
                dbTran.Commit()
            Catch ex As Exception
                If Not IsNothing(dbTran) Then dbTran.Rollback()
                EvmeFen.Logging.Error(ex)       '2012/06/12 ログ出力追加
                Throw
            Finally
                If Not IsNothing(dbTran) Then dbTran.Dispose()
                If Not IsNothing(dbCnn) Then dbCnn.Dispose()
            End Try
            Return True
        End Function

        ''' <summary>
        ''' Same shape as RegistData2 but calls Update3 for each entity, committing only after the
        ''' last one succeeds.
        ''' </summary>
        Public Function RegistData3(ByVal updArray As ArrayList) As Boolean

            Dim dbCnn As System.Data.IDbConnection = Nothing
            Dim dbTran As System.Data.IDbTransaction = Nothing
            Try
                dbCnn = MelleRa.DBA.Helper.GetConnection("1", "大手門", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
                dbCnn.Open()
                dbTran = dbCnn.BeginTransaction(IsolationLevel.ReadCommitted)
                Using dbaMitsumoriKoji As New SytaVan.DBA.dbaMitsumoriKoji
                    For Each entWk As SytaVan.Entity.entityMitsumoriKoji In updArray
                        dbaMitsumoriKoji.Update3(dbTran, entWk)
                    Next
                End Using
                dbTran.Commit()
            Catch ex As Exception
                If Not IsNothing(dbTran) Then dbTran.Rollback()
                EvmeFen.Logging.Error(ex)       '2012/06/12 ログ出力追加
                Throw
            Finally
                If Not IsNothing(dbTran) Then dbTran.Dispose()
                If Not IsNothing(dbCnn) Then dbCnn.Dispose()
            End Try
            Return True

        End Function

        ''' <summary>
        ''' A single Update4 call keyed only by strMitsumoriNo, wrapped in its own transaction.
        ''' </summary>
        Public Function RegistData4(ByVal strMitsumoriNo As String) As Boolean

            Dim dbCnn As System.Data.IDbConnection = Nothing
            Dim dbTran As System.Data.IDbTransaction = Nothing
            Try
                dbCnn = MelleRa.DBA.Helper.GetConnection("1", "大手門", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
                dbCnn.Open()
                dbTran = dbCnn.BeginTransaction(IsolationLevel.ReadCommitted)
                Using dbaMitsumoriKoji As New SytaVan.DBA.dbaMitsumoriKoji
                    dbaMitsumoriKoji.Update4(dbTran, strMitsumoriNo)
                End Using
                dbTran.Commit()
            Catch ex As Exception
                If Not IsNothing(dbTran) Then dbTran.Rollback()
                EvmeFen.Logging.Error(ex)       '2012/06/12 ログ出力追加
                Throw
            Finally
                If Not IsNothing(dbTran) Then dbTran.Dispose()
                If Not IsNothing(dbCnn) Then dbCnn.Dispose()
            End Try
            Return True

        End Function

        ''' <summary>
        ''' Same clone-and-import copy as SelectListData, with the data coming from the DBA's
        ''' SelectListData2 query.
        ''' </summary>
        Public Function SelectListData2(Optional ByVal strMitsumoriNo As String = "", Optional ByVal strGyoichi As String = "") As DataTable

            Using dbaMitsumoriKoji As New SytaVan.DBA.dbaMitsumoriKoji
                Dim tblWk As DataTable = dbaMitsumoriKoji.SelectListData2(strMitsumoriNo, strGyoichi)
                If IsNothing(tblWk) Then Return Nothing
                Dim tblResult As DataTable = tblWk.Clone

                '各明細行分、格納
                For Each drWk As DataRow In tblWk.Rows
                    tblResult.ImportRow(drWk)
                Next
                Return tblResult
            End Using
        End Function

        ''' <summary>
        ''' strSMitsumoriNo and strDMitsumoriNo are passed to the DBA in that order, together with
        ''' strMachine. Because the copy runs inside one transaction, a failure partway through
        ''' leaves nothing written.
        ''' </summary>
        Public Function CopyData(ByVal strSMitsumoriNo As String, ByVal strDMitsumoriNo As String, ByVal strMachine As String) As Boolean

            Dim dbCnn As System.Data.IDbConnection = Nothing
            Dim dbTran As System.Data.IDbTransaction = Nothing
            Try
                dbCnn = MelleRa.DBA.Helper.GetConnection("1", "大手門", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
                dbCnn.Open()
                dbTran = dbCnn.BeginTransaction(IsolationLevel.ReadCommitted)

                Using dbaMitsumoriKoji As New SytaVan.DBA.dbaMitsumoriKoji
                    dbaMitsumoriKoji.CopyData(dbTran, strSMitsumoriNo, strDMitsumoriNo, strMachine)
                End Using
                dbTran.Commit()
            Catch ex As Exception
                If Not IsNothing(dbTran) Then dbTran.Rollback()
                EvmeFen.Logging.Error(ex)       '2012/06/12 ログ出力追加
                Throw
            Finally
                If Not IsNothing(dbTran) Then dbTran.Dispose()
                If Not IsNothing(dbCnn) Then dbCnn.Dispose()
            End Try
            Return True

        End Function

        ''' <summary>
        ''' Forwards intAddValue and the strGyoNoS/strGyoNoE pair to Update5 unchanged. Any checks
        ''' on the range or the value are left to the DBA.
        ''' </summary>
        Public Function RegistData5(ByVal strMitsumoriNo As String, ByVal intAddValue As Integer, ByVal strGyoNoS As String, ByVal strGyoNoE As String) As Boolean

            Dim dbCnn As System.Data.IDbConnection = Nothing
            Dim dbTran As System.Data.IDbTransaction = Nothing
            Try
                dbCnn = MelleRa.DBA.Helper.GetConnection("1", "大手門", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
                dbCnn.Open()
                dbTran = dbCnn.BeginTransaction(IsolationLevel.ReadCommitted)
                Using dbaMitsumoriKoji As New SytaVan.DBA.dbaMitsumoriKoji
                    dbaMitsumoriKoji.Update5(dbTran, strMitsumoriNo, intAddValue, strGyoNoS, strGyoNoE)
                End Using
                dbTran.Commit()
            Catch ex As Exception
                If Not IsNothing(dbTran) Then dbTran.Rollback()
                EvmeFen.Logging.Error(ex)       '2012/06/12 ログ出力追加
                Throw
            Finally
                If Not IsNothing(dbTran) Then dbTran.Dispose()
                If Not IsNothing(dbCnn) Then dbCnn.Dispose()
            End Try
            Return True
        End Function

        ''' <summary>
        ''' A single Update6 call for one strMitsumoriNo, committed or rolled back as a unit.
        ''' </summary>
        Public Function RegistData6(ByVal strMitsumoriNo As String) As Boolean

            Dim dbCnn As System.Data.IDbConnection = Nothing
            Dim dbTran As System.Data.IDbTransaction = Nothing
            Try
                dbCnn = MelleRa.DBA.Helper.GetConnection("1", "大手門", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
                dbCnn.Open()
                dbTran = dbCnn.BeginTransaction(IsolationLevel.ReadCommitted)
                Using dbaMitsumoriKoji As New SytaVan.DBA.dbaMitsumoriKoji
                    dbaMitsumoriKoji.Update6(dbTran, strMitsumoriNo)
                End Using
                dbTran.Commit()
            Catch ex As Exception
                If Not IsNothing(dbTran) Then dbTran.Rollback()
                EvmeFen.Logging.Error(ex)       '2012/06/12 ログ出力追加
                Throw
            Finally
                If Not IsNothing(dbTran) Then dbTran.Dispose()
                If Not IsNothing(dbCnn) Then dbCnn.Dispose()
            End Try
            Return True
        End Function

        ''' <summary>
        ''' All three filters are optional and default to empty strings. The result is copied into a
        ''' new table exactly as in SelectListData.
        ''' </summary>
        Public Function SelectListData3(Optional ByVal strMitsumoriNo As String = "", Optional ByVal strKosyuMei As String = "", Optional ByVal strJoken As String = "") As DataTable

            Using dbaMitsumoriKoji As New SytaVan.DBA.dbaMitsumoriKoji
                Dim tblWk As DataTable = dbaMitsumoriKoji.SelectListData3(strMitsumoriNo, strKosyuMei, strJoken)
                If IsNothing(tblWk) Then Return Nothing
                Dim tblResult As DataTable = tblWk.Clone

                '各明細行分、格納
                For Each drWk As DataRow In tblWk.Rows
                    tblResult.ImportRow(drWk)
                Next
                Return tblResult
            End Using
        End Function

        ''' <summary>
        ''' Unlike the other select methods, strMitsumoriNo is required here.
        ''' </summary>
        Public Function SelectListData4(ByVal strMitsumoriNo As String) As DataTable

            Using dbaMitsumoriKoji As New SytaVan.DBA.dbaMitsumoriKoji
                Dim tblWk As DataTable = dbaMitsumoriKoji.SelectListData4(strMitsumoriNo)
                If IsNothing(tblWk) Then Return Nothing
                ' Copy duplicates schema and rows in one step. It gives the same detached result
                ' as the Clone and ImportRow loop used by the other select methods.
                Return tblWk.Copy
            End Using
        End Function

        ''' <summary>
        ''' Same update-then-insert order as RegistData, but through Update7 and Insert7, and
        ''' without the upKosu flag.
        ''' </summary>
        Public Function RegistData7(ByVal regArray As ArrayList, ByVal updArray As ArrayList) As Boolean

            Dim dbCnn As System.Data.IDbConnection = Nothing
            Dim dbTran As System.Data.IDbTransaction = Nothing
            Try
                dbCnn = MelleRa.DBA.Helper.GetConnection("1", "大手門", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
                dbCnn.Open()
                dbTran = dbCnn.BeginTransaction(IsolationLevel.ReadCommitted)
                Using dbaMitsumoriKoji As New SytaVan.DBA.dbaMitsumoriKoji
                    ' Updates are applied first. An exception in any later Insert7 rolls these
                    ' updates back as well.
                    For Each entWk As SytaVan.Entity.entityMitsumoriKoji In updArray
                        dbaMitsumoriKoji.Update7(dbTran, entWk)
                    Next

                    For Each entWk As SytaVan.Entity.entityMitsumoriKoji In regArray
                        dbaMitsumoriKoji.Insert7(dbTran, entWk)
                    Next
                End Using
                dbTran.Commit()
            Catch ex As Exception
                If Not IsNothing(dbTran) Then dbTran.Rollback()
                EvmeFen.Logging.Error(ex)       '2012/06/12 ログ出力追加
                Throw
            Finally
                If Not IsNothing(dbTran) Then dbTran.Dispose()
                If Not IsNothing(dbCnn) Then dbCnn.Dispose()
            End Try
            Return True
        End Function

    End Class
End Namespace
