' Gives callers list, entity, write, delete and copy operations over dbaMitsumoriHyoshi3 without
' their having to handle connections. Read methods create the access object in a Using block and
' return its result. Each write method opens its own SQL Server connection through
' Helper.GetConnection with the same fixed arguments and starts a ReadCommitted transaction. It
' passes that transaction to every access call and commits only after all of them succeed. Any
' exception rolls back, is logged through EvmeFen.Logging.Error and is rethrown. The class
' declares no fields, so its public methods can be called in any order.
Imports EvmeFen
Imports MelleRa.DBA
Imports SytaVan.DBA
Imports SytaVan.Entity

Namespace BR
    Public Class brMitsumoriHyoshi3
        Inherits MelleRa.BR.BaseBusinessRule
#Region " Private "
#End Region

#Region " Property "
#End Region

#Region " コンストラクタ / デストラクタ / Dispose "
#End Region

#Region " コンフィグレーター "
        ''' <summary>
        ''' Overrides the base hook with an empty body, so this rule loads no configuration of its
        ''' own.
        ''' </summary>
        Protected Overrides Sub LoadConfigurator()
        End Sub
#End Region

#Region " List "
        ''' <summary>
        ''' Clone creates an empty table with the same columns and constraints, and ImportRow copies
        ''' each row with its values and row state. The caller therefore gets a table that does not
        ''' depend on the access object disposed when Using ends. The empty-string default is passed
        ''' through as is; what it selects is decided by the access layer.
        ''' </summary>
        Public Function SelectListData(Optional ByVal strMitsumoriNo As String = "") As DataTable
            Using dba As New SytaVan.DBA.dbaMitsumoriHyoshi3
                Dim dt As DataTable = dba.SelectListData(strMitsumoriNo)
                ' A Nothing result from the access layer stays Nothing rather than becoming an
                ' empty table, so callers must check for it.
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
        ''' Both keys go to the access layer unchecked and its entity is returned as is. No
        ''' transaction is used, so this read is not part of any write batch in this class.
        ''' </summary>
        Public Function SelectDataEntity(ByVal strMitsumoriNo As String,
                                         ByVal strRoumuKbn As String) As SytaVan.Entity.entityMitsumoriHyoshi3
            Dim entResult As SytaVan.Entity.entityMitsumoriHyoshi3 = Nothing

            Using dba As New SytaVan.DBA.dbaMitsumoriHyoshi3
                entResult = dba.SelectDataEntity(strMitsumoriNo, strRoumuKbn)
            End Using

            Return entResult
        End Function
#End Region

#Region " 登録 "
        ''' <summary>
        ''' Runs every insert in regArray, then every update in updArray, in one transaction, so
        ''' either all rows are written or none. The typed For Each casts each element to
        ''' entityMitsumoriHyoshi3; an element of another type throws InvalidCastException and rolls
        ''' back the whole batch. Empty lists commit an empty transaction and return True, while a
        ''' Nothing list throws and rolls back.
        ''' </summary>
        Public Function RegistData(ByVal regArray As ArrayList,
                                   ByVal updArray As ArrayList) As Boolean
            Dim cnn As System.Data.IDbConnection = Nothing
            Dim tranCnn As System.Data.IDbTransaction = Nothing

            Try
                'DB接続オープン
                cnn = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
                ' If GetConnection or Open throws, tranCnn is still Nothing, so the Catch skips
                ' Rollback and Finally disposes only the connection.
                cnn.Open()

                'トランザクション開始
                tranCnn = cnn.BeginTransaction(IsolationLevel.ReadCommitted)

                ' The access object is disposed before Commit. The transaction and connection
                ' created above stay open until Finally.
                Using dba As New SytaVan.DBA.dbaMitsumoriHyoshi3
                    '新規登録を行う
                    For Each regEnt As entityMitsumoriHyoshi3 In regArray
                        dba.Insert(tranCnn, regEnt)
                    Next

                    '更新を実行する
                    For Each updEnt As entityMitsumoriHyoshi3 In updArray
                        dba.Update(tranCnn, updEnt)
                    Next

                End Using

                'トランザクションコミット
                tranCnn.Commit()

            Catch ex As Exception
                'ロールバック
                If Not IsNothing(tranCnn) Then
                    ' Rollback runs only when a transaction was started. The bare Throw below
                    ' rethrows the same exception after logging, keeping its stack trace for the
                    ' caller.
                    tranCnn.Rollback()
                End If

                'エラー出力
                EvmeFen.Logging.Error(ex)

                Throw
            Finally
                'トランザクション破棄
                If Not IsNothing(tranCnn) Then
                    ' Finally runs on both paths and disposes the transaction before the
                    ' connection it was opened on.
                    tranCnn.Dispose()
                End If
                'DB接続クローズ
                If Not IsNothing(cnn) Then
                    cnn.Dispose()
                End If
            End Try

            ' This line is reached only after Commit succeeds; every failure leaves through the
            ' rethrow, so the result is never False.
            Return True
        End Function

        ''' <summary>
        ''' Uses the same transaction handling as RegistData but only calls Update2 for each entity
        ''' in updArray; nothing is inserted.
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

                Using dba As New SytaVan.DBA.dbaMitsumoriHyoshi3
                    '更新を実行する
                    For Each updEnt As entityMitsumoriHyoshi3 In updArray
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
        ''' Each entity goes through dba.Delete inside one transaction, so a single failing delete
        ''' also undoes the deletes before it in the list.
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

                Using dba As New SytaVan.DBA.dbaMitsumoriHyoshi3
                    '削除を実行する
                    For Each delEnt As entityMitsumoriHyoshi3 In DeleteArray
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
        ''' Matches DeleteData except that every row goes through Delete1; the caller decides which
        ''' of the two delete paths applies.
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

                Using dba As New SytaVan.DBA.dbaMitsumoriHyoshi3
                    '削除を実行する
                    For Each delEnt As entityMitsumoriHyoshi3 In DeleteArray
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
        ''' Makes one dba.CopyData call from strSMitsumoriNo to strDMitsumoriNo with strMachine
        ''' inside its own transaction, so anything the call wrote before throwing is rolled back.
        ''' The arguments are not checked here.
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

                Using dba As New SytaVan.DBA.dbaMitsumoriHyoshi3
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

            Return True
        End Function
#End Region
    End Class
End Namespace
