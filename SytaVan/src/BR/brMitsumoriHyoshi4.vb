' Exposes reads and transactional writes for dbaMitsumoriHyoshi4 to the screen layer. Reads create
' the access object in a Using block and return its result, whether a DataTable copy or an entity.
' Every write method follows the same sequence: get a SQL Server connection from
' Helper.GetConnection with fixed arguments, open it, begin a ReadCommitted transaction, and pass
' that transaction to every access call. It commits only if all of those calls finish, and
' otherwise rolls back, logs and rethrows. RegistData3 combines deletes, inserts and updates in
' one transaction, in that order. The class holds no fields, so no call depends on an earlier one.
Imports EvmeFen
Imports MelleRa.DBA
Imports SytaVan.DBA
Imports SytaVan.Entity

Namespace BR
    Public Class brMitsumoriHyoshi4
        Inherits MelleRa.BR.BaseBusinessRule
#Region " Private "
#End Region

#Region " Property "
#End Region

#Region " コンストラクタ / デストラクタ / Dispose "
#End Region

#Region " コンフィグレーター "
        ''' <summary>
        ''' Left empty, so this rule adds no configuration to the base class.
        ''' </summary>
        Protected Overrides Sub LoadConfigurator()
        End Sub
#End Region

#Region " List "
        ''' <summary>
        ''' Returns a detached copy. Clone gives the column layout, and ImportRow carries each row's
        ''' values and row state into it. Returning inside Using still disposes the access object,
        ''' and the copy remains usable afterwards.
        ''' </summary>
        Public Function SelectListData(Optional ByVal strMitsumoriNo As String = "") As DataTable
            Using dba As New SytaVan.DBA.dbaMitsumoriHyoshi4
                Dim dt As DataTable = dba.SelectListData(strMitsumoriNo)
                ' A Nothing from the access layer is handed straight back, not turned into an
                ' empty table.
                If IsNothing(dt) = True Then
                    Return Nothing
                End If
                Dim result As DataTable = dt.Clone
                For Each dtRow As DataRow In dt.Rows
                    result.ImportRow(dtRow)
                Next
                Return result
            End Using
        End Function
#End Region

#Region "データ取得"
        ''' <summary>
        ''' Looks up an entity by the number alone and returns whatever the access layer gives back.
        ''' The result variable starts as Nothing and is replaced only by the access call.
        ''' </summary>
        Public Function SelectDataEntity(ByVal strMitsumoriNo As String) As SytaVan.Entity.entityMitsumoriHyoshi4
            Dim entResult As SytaVan.Entity.entityMitsumoriHyoshi4 = Nothing

            Using dba As New SytaVan.DBA.dbaMitsumoriHyoshi4
                entResult = dba.SelectDataEntity(strMitsumoriNo)
            End Using

            Return entResult
        End Function

        ''' <summary>
        ''' Like SelectDataEntity but narrows the lookup with strCyubunruiCD, calling
        ''' SelectDataEntity2 on the access layer.
        ''' </summary>
        Public Function SelectDataEntity2(ByVal strMitsumoriNo As String,
                                          ByVal strCyubunruiCD As String) As SytaVan.Entity.entityMitsumoriHyoshi4
            Dim entResult As SytaVan.Entity.entityMitsumoriHyoshi4 = Nothing

            Using dba As New SytaVan.DBA.dbaMitsumoriHyoshi4
                entResult = dba.SelectDataEntity2(strMitsumoriNo, strCyubunruiCD)
            End Using

            Return entResult
        End Function

        ''' <summary>
        ''' Takes the same two keys as SelectDataEntity2 but calls the access layer's
        ''' SelectDataEntity3. Which of the two to use depends on what that method selects, since
        ''' this rule adds nothing to either result.
        ''' </summary>
        Public Function SelectDataEntity3(ByVal strMitsumoriNo As String,
                                          ByVal strCyubunruiCD As String) As SytaVan.Entity.entityMitsumoriHyoshi4
            Dim entResult As SytaVan.Entity.entityMitsumoriHyoshi4 = Nothing

            Using dba As New SytaVan.DBA.dbaMitsumoriHyoshi4
                entResult = dba.SelectDataEntity3(strMitsumoriNo, strCyubunruiCD)
            End Using

            Return entResult
        End Function
#End Region

#Region " 登録 "
        ''' <summary>
        ''' Inserts each entity in regArray and then updates each entity in updArray within one
        ''' transaction. A failure on any row undoes every earlier insert and update in the same
        ''' call. Each element is cast to entityMitsumoriHyoshi4 by the typed For Each, so a wrong
        ''' type throws and triggers the rollback. Empty lists still commit and return True.
        ''' </summary>
        Public Function RegistData(ByVal regArray As ArrayList,
                                   ByVal updArray As ArrayList) As Boolean
            Dim cnn As System.Data.IDbConnection = Nothing
            Dim tranCnn As System.Data.IDbTransaction = Nothing

            Try
                'DB接続オープン
                cnn = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
                ' The connection must be open before BeginTransaction. If opening fails, tranCnn
                ' remains Nothing and only the connection is disposed.
                cnn.Open()

                'トランザクション開始
                tranCnn = cnn.BeginTransaction(IsolationLevel.ReadCommitted)

                ' The access object lives only for the loops and is disposed before Commit. The
                ' transaction and connection are released later in Finally.
                Using dba As New SytaVan.DBA.dbaMitsumoriHyoshi4
                    '新規登録を行う
                    For Each regEnt As entityMitsumoriHyoshi4 In regArray
                        dba.Insert(tranCnn, regEnt)
                    Next

                    '更新を実行する
                    For Each updEnt As entityMitsumoriHyoshi4 In updArray
                        dba.Update(tranCnn, updEnt)
                    Next

                End Using

                'トランザクションコミット
                tranCnn.Commit()

            Catch ex As Exception
                'ロールバック
                If Not IsNothing(tranCnn) Then
                    ' A rollback is attempted only if BeginTransaction succeeded. The exception is
                    ' then logged and rethrown unchanged, so callers never see a False result.
                    tranCnn.Rollback()
                End If

                'エラー出力
                EvmeFen.Logging.Error(ex)

                Throw
            Finally
                'トランザクション破棄
                If Not IsNothing(tranCnn) Then
                    ' Disposal runs on success and failure, with the transaction first, then the
                    ' connection that created it.
                    tranCnn.Dispose()
                End If
                'DB接続クローズ
                If Not IsNothing(cnn) Then
                    cnn.Dispose()
                End If
            End Try

            ' Reaching this line means Commit succeeded; all failures leave through Throw.
            Return True
        End Function

        ''' <summary>
        ''' Applies three lists in one transaction, so a failure in any phase leaves the table as it
        ''' was before the call. DeleteArray goes through Delete2, followed by inserts from regArray
        ''' and updates from updArray. The inserts and updates therefore run against the rows
        ''' Delete2 left behind. Changing the order would change what those later statements find.
        ''' </summary>
        Public Function RegistData3(ByVal regArray As ArrayList,
                                    ByVal updArray As ArrayList,
                                    ByVal DeleteArray As ArrayList) As Boolean
            Dim cnn As System.Data.IDbConnection = Nothing
            Dim tranCnn As System.Data.IDbTransaction = Nothing

            Try
                'DB接続オープン
                cnn = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
                cnn.Open()

                'トランザクション開始
                tranCnn = cnn.BeginTransaction(IsolationLevel.ReadCommitted)

                ' Delete2 is used here, not the Delete or Delete1 paths used by DeleteData and
                ' DeleteData1.
                Using dba As New SytaVan.DBA.dbaMitsumoriHyoshi4
                    '削除を実行する
                    For Each delEnt As entityMitsumoriHyoshi4 In DeleteArray
                        dba.Delete2(tranCnn, delEnt)
                    Next

                    '新規登録を行う
                    For Each regEnt As entityMitsumoriHyoshi4 In regArray
                        dba.Insert(tranCnn, regEnt)
                    Next

                    '更新を実行する
                    For Each updEnt As entityMitsumoriHyoshi4 In updArray
                        ' Updates run last and see both the deletions and the new rows from this
                        ' same transaction.
                        dba.Update(tranCnn, updEnt)
                    Next

                End Using

                'トランザクションコミット
                tranCnn.Commit()

            Catch ex As Exception
                'ロールバック
                If Not IsNothing(tranCnn) Then
                    tranCnn.Rollback()
                End If

                'エラー出力
                EvmeFen.Logging.Error(ex)

                Throw
            Finally
                'トランザクション破棄
                If Not IsNothing(tranCnn) Then
                    tranCnn.Dispose()
                End If
                'DB接続クローズ
                If Not IsNothing(cnn) Then
                    cnn.Dispose()
                End If
            End Try

            Return True
        End Function

        ''' <summary>
        ''' Calls Update2 for every entity in updArray under one transaction. It shares the
        ''' rollback, logging and rethrow handling of RegistData but makes no inserts.
        ''' </summary>
        Public Function RegistData2(ByVal updArray As ArrayList) As Boolean
            Dim cnn As System.Data.IDbConnection = Nothing
            Dim tranCnn As System.Data.IDbTransaction = Nothing

            Try
                'DB接続オープン
                cnn = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
                cnn.Open()

                'トランザクション開始
                tranCnn = cnn.BeginTransaction(IsolationLevel.ReadCommitted)

                Using dba As New SytaVan.DBA.dbaMitsumoriHyoshi4
                    '更新を実行する
                    For Each updEnt As entityMitsumoriHyoshi4 In updArray
                        dba.Update2(tranCnn, updEnt)
                    Next

                End Using

                'トランザクションコミット
                tranCnn.Commit()

            Catch ex As Exception
                'ロールバック
                If Not IsNothing(tranCnn) Then
                    tranCnn.Rollback()
                End If

                'エラー出力
                EvmeFen.Logging.Error(ex)

                Throw
            Finally
                'トランザクション破棄
                If Not IsNothing(tranCnn) Then
                    tranCnn.Dispose()
                End If
                'DB接続クローズ
                If Not IsNothing(cnn) Then
                    cnn.Dispose()
                End If
            End Try

            Return True
        End Function
#End Region

#Region " 削除 "
        ''' <summary>
        ''' Removes each entity through dba.Delete. Because all deletes share one transaction, a
        ''' failure part way through restores the rows already deleted.
        ''' </summary>
        Public Function DeleteData(ByVal DeleteArray As ArrayList) As Boolean
            Dim cnn As System.Data.IDbConnection = Nothing
            Dim tranCnn As System.Data.IDbTransaction = Nothing

            Try
                'DB接続オープン
                cnn = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
                cnn.Open()

                'トランザクション開始
                tranCnn = cnn.BeginTransaction(IsolationLevel.ReadCommitted)

                Using dba As New SytaVan.DBA.dbaMitsumoriHyoshi4
                    '削除を実行する
                    For Each delEnt As entityMitsumoriHyoshi4 In DeleteArray
                        dba.Delete(tranCnn, delEnt)
                    Next

                End Using

                'トランザクションコミット
                tranCnn.Commit()

            Catch ex As Exception
                'ロールバック
                If Not IsNothing(tranCnn) Then
                    tranCnn.Rollback()
                End If

                'エラー出力
                EvmeFen.Logging.Error(ex)

                Throw
            Finally
                'トランザクション破棄
                If Not IsNothing(tranCnn) Then
                    tranCnn.Dispose()
                End If
                'DB接続クローズ
                If Not IsNothing(cnn) Then
                    cnn.Dispose()
                End If
            End Try

            Return True
        End Function
#End Region

#Region " 再販削除 "
        ''' <summary>
        ''' Same flow as DeleteData, but each entity goes through Delete1.
        ''' </summary>
        Public Function DeleteData1(ByVal DeleteArray As ArrayList) As Boolean
            Dim cnn As System.Data.IDbConnection = Nothing
            Dim tranCnn As System.Data.IDbTransaction = Nothing

            Try
                'DB接続オープン
                cnn = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
                cnn.Open()

                'トランザクション開始
                tranCnn = cnn.BeginTransaction(IsolationLevel.ReadCommitted)

                Using dba As New SytaVan.DBA.dbaMitsumoriHyoshi4
                    '削除を実行する
                    For Each delEnt As entityMitsumoriHyoshi4 In DeleteArray
                        dba.Delete1(tranCnn, delEnt)
                    Next

                End Using

                'トランザクションコミット
                tranCnn.Commit()

            Catch ex As Exception
                'ロールバック
                If Not IsNothing(tranCnn) Then
                    tranCnn.Rollback()
                End If

                'エラー出力
                EvmeFen.Logging.Error(ex)

                Throw
            Finally
                'トランザクション破棄
                If Not IsNothing(tranCnn) Then
                    tranCnn.Dispose()
                End If
                'DB接続クローズ
                If Not IsNothing(cnn) Then
                    cnn.Dispose()
                End If
            End Try

            Return True
        End Function
#End Region

#Region " コピー "
        ''' <summary>
        ''' Runs a single CopyData call on the access layer, passing the source number, destination
        ''' number and strMachine through unchecked. The surrounding transaction rolls back anything
        ''' the call wrote if it throws.
        ''' </summary>
        Public Function CopyData(ByVal strSMitsumoriNo As String,
                                 ByVal strDMitsumoriNo As String,
                                 ByVal strMachine As String) As Boolean
            Dim cnn As System.Data.IDbConnection = Nothing
            Dim tranCnn As System.Data.IDbTransaction = Nothing

            Try
                'DB接続オープン
                cnn = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
                cnn.Open()

                'トランザクション開始
                tranCnn = cnn.BeginTransaction(IsolationLevel.ReadCommitted)

                Using dba As New SytaVan.DBA.dbaMitsumoriHyoshi4
                    'コピーを実行する
                    dba.CopyData(tranCnn, strSMitsumoriNo, strDMitsumoriNo, strMachine)

                End Using

                'トランザクションコミット
                tranCnn.Commit()

            Catch ex As Exception
                'ロールバック
                If Not IsNothing(tranCnn) Then
                    tranCnn.Rollback()
                End If

                'エラー出力
                EvmeFen.Logging.Error(ex)

                Throw
            Finally
                'トランザクション破棄
                If Not IsNothing(tranCnn) Then
                    tranCnn.Dispose()
                End If
                'DB接続クローズ
                If Not IsNothing(cnn) Then
                    cnn.Dispose()
                End If
            End Try

            ' Only a committed copy reaches this return; any error has already been logged and
            ' rethrown.
            Return True
        End Function
#End Region
    End Class
End Namespace
