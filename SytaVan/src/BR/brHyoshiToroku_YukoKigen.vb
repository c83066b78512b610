' Reads list data and writes batches of entityMast records for one master by delegating to its DBA
' class, using one fresh DBA object per call. Reads return a new DataTable built from the DBA's
' result, so later changes by the caller never reach the DBA's table. Writes run every DBA call
' for a batch on a single ReadCommitted transaction over a connection opened for that call,
' committing only at the end. A failure anywhere in a batch is rolled back, logged and passed on
' to the caller.
Option Explicit On
Imports MelleRa.BR
Imports SytaVan.DBA
Imports MelleRa.DBA
Imports EvmeFen

Namespace BR
    Public Class brHyoshiToroku_YukoKigen
        Inherits BaseBusinessRule

        ''' <summary>
        ''' Empty, so the class reads no settings before its methods run.
        ''' </summary>
        Protected Overrides Sub LoadConfigurator()
        End Sub

        ''' <summary>
        ''' 表紙登録一覧作成のDBA機能を呼び出します
        ''' </summary>
        ''' <returns> 一覧表示データ</returns>
        Public Function SelectListData() As DataTable

            '一覧表示データはDBAのメソッドを呼び出して入手する
            Using dbaHyoshiToroku_YukoKigen As New dbaHyoshiToroku_YukoKigen()
                Dim selectDataTable As DataTable
                selectDataTable = dbaHyoshiToroku_YukoKigen.SelectListData()

                ' Callers receive Nothing here when the DBA returns Nothing, so they must handle
                ' both Nothing and an empty table.
                If IsNothing(selectDataTable) Then
                    Return Nothing

                Else
                    Dim returnDataTable As DataTable
                    returnDataTable = selectDataTable.Clone()

                    ' ImportRow copies each row's values and row state into the clone, and the
                    ' copy outlives the DBA object disposed at End Using.
                    For Each row As DataRow In selectDataTable.Rows
                        returnDataTable.ImportRow(row)
                    Next

                    Return returnDataTable

                End If
            End Using
        End Function

        ''' <summary>
        ''' 表紙登録一覧作成のDBA機能を呼び出します
        ''' </summary>
        ''' <returns> 一覧表示データ</returns>
        Public Function SelectListData2(ByVal strName As String, ByVal bolDelFlg As Boolean, ByVal strTorokubiSt As String, ByVal strTorokubiEN As String, ByVal strKoshinbiST As String, ByVal strKoshinbiEN As String, ByVal strTorokuUser As String, ByVal strKoshinUser As String) As DataTable

            '一覧表示データはDBAのメソッドを呼び出して入手する
            Using dbaHyoshiToroku_YukoKigen As New dbaHyoshiToroku_YukoKigen()
                Dim selectDataTable As DataTable
                selectDataTable = dbaHyoshiToroku_YukoKigen.SelectListData2(strName, bolDelFlg, strTorokubiSt, strTorokubiEN, strKoshinbiST, strKoshinbiEN, strTorokuUser, strKoshinUser)

                If IsNothing(selectDataTable) Then
                    Return Nothing

                Else
                    Dim returnDataTable As DataTable
                    returnDataTable = selectDataTable.Clone()

                    ' Retyping is only allowed while the columns are empty, hence it comes before
                    ' the import loop below. The result has seven String columns and one Int32
                    ' column at index 3, and a DBA table with fewer than eight columns fails at
                    ' these lines.
                    returnDataTable.Columns(0).DataType = GetType(String)
                    returnDataTable.Columns(1).DataType = GetType(String)
                    returnDataTable.Columns(2).DataType = GetType(String)
                    returnDataTable.Columns(3).DataType = GetType(Int32)
                    returnDataTable.Columns(4).DataType = GetType(String)
                    returnDataTable.Columns(5).DataType = GetType(String)
                    returnDataTable.Columns(6).DataType = GetType(String)
                    returnDataTable.Columns(7).DataType = GetType(String)

                    For Each row As DataRow In selectDataTable.Rows
                        returnDataTable.ImportRow(row)
                    Next

                    Return returnDataTable

                End If
            End Using
        End Function
        ''' <summary>
        ''' Returns True once every delete in delArray is committed. It never returns False, since
        ''' failures surface as exceptions after rollback.
        ''' </summary>
        Public Function DeleteData(ByVal delArray As ArrayList) As Boolean

            Dim connection As IDbConnection = Nothing
            Dim transaction As IDbTransaction = Nothing

            Try
                connection = GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
                connection.Open()
                ' One transaction covers the whole batch and is passed to every DBA call. With
                ' five entities and a failure on the fourth, the first three deletes are undone.
                transaction = connection.BeginTransaction(IsolationLevel.ReadCommitted)

                Using dbaHyoshiToroku_YukoKigen As New dbaHyoshiToroku_YukoKigen()

                    ' A Nothing list or a non-entityMast element throws here and goes through the
                    ' rollback path.
                    For Each objMasterEntity As Entity.entityMast In delArray
                        dbaHyoshiToroku_YukoKigen.Delete(transaction, objMasterEntity)
                    Next
                End Using
                transaction.Commit()
            Catch ex As Exception
                If Not IsNothing(transaction) Then
                    transaction.Rollback()
                End If
                ' Logged before rethrowing, so the error is recorded even if the caller swallows
                ' it.
                Logging.Error(ex)
                Throw

            Finally
                If Not IsNothing(transaction) Then
                    transaction.Dispose()
                End If
                If Not IsNothing(connection) Then
                    connection.Dispose()
                End If
            End Try

            Return True
        End Function
        ''' <summary>
        ''' Same transaction handling as DeleteData, calling the DBA's Delete2 for each entity.
        ''' </summary>
        Public Function DeleteData2(ByVal delArray As ArrayList) As Boolean

            Dim connection As IDbConnection = Nothing
            Dim transaction As IDbTransaction = Nothing

            Try
                connection = GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
                connection.Open()
                transaction = connection.BeginTransaction(IsolationLevel.ReadCommitted)

                Using dbaHyoshiToroku_YukoKigen As New dbaHyoshiToroku_YukoKigen()

                    For Each objMasterEntity As Entity.entityMast In delArray
                        dbaHyoshiToroku_YukoKigen.Delete2(transaction, objMasterEntity)
                    Next
                End Using
                transaction.Commit()
            Catch ex As Exception
                If Not IsNothing(transaction) Then
                    transaction.Rollback()
                End If
                Logging.Error(ex)
                Throw

            Finally
                If Not IsNothing(transaction) Then
                    transaction.Dispose()
                End If
                If Not IsNothing(connection) Then
                    connection.Dispose()
                End If
            End Try

            Return True
        End Function
        Public Function RegistData(ByVal regArray As ArrayList, ByVal updArray As ArrayList) As Boolean

            Dim connection As IDbConnection = Nothing
            Dim transaction As IDbTransaction = Nothing

            Try
                ' The connection is created with the same fixed arguments in every write method.
                connection = GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
                connection.Open()
                transaction = connection.BeginTransaction(IsolationLevel.ReadCommitted)

                Using dbaHyoshiToroku_YukoKigen As New dbaHyoshiToroku_YukoKigen()

                    For Each objMasterEntity As Entity.entityMast In regArray
                        dbaHyoshiToroku_YukoKigen.Insert(transaction, objMasterEntity)
                    Next
                    ' Updates start only after all inserts have succeeded, inside the same
                    ' transaction, so one failed update cancels every insert as well.
                    For Each objMasterEntity2 As Entity.entityMast In updArray
                        dbaHyoshiToroku_YukoKigen.Update(transaction, objMasterEntity2)
                    Next

                End Using

                transaction.Commit()

            Catch ex As Exception
                If Not IsNothing(transaction) Then
                    transaction.Rollback()
                End If
                Logging.Error(ex)
                Throw

            Finally
                ' Cleanup order is the transaction first, then the connection; each is skipped if
                ' it was never created.
                If Not IsNothing(transaction) Then
                    transaction.Dispose()
                End If
                If Not IsNothing(connection) Then
                    connection.Dispose()
                End If
            End Try

            Return True
        End Function

        ''' <summary>
        ''' 該当するマスタを取得するメソッド
        ''' </summary>
        Public Function SelectUserEntity(ByVal Meisyo As String) As Entity.entityMast

            Dim rtnUserEntity As Entity.entityMast = New Entity.entityMast()

            Using dbaHyoshiToroku_YukoKigen As New dbaHyoshiToroku_YukoKigen()

                ' The result is exactly what SelectUserData returns for Meisyo; the entity built
                ' above is replaced.
                rtnUserEntity = dbaHyoshiToroku_YukoKigen.SelectUserData(Meisyo)

            End Using

            Return rtnUserEntity

        End Function
    End Class
End Namespace
