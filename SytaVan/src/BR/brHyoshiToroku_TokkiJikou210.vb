' Wraps one DBA class so screens can read list data and write batches of entityMast records. The
' two list methods fetch a DataTable from the DBA and hand back a detached copy, and the second
' one also sets the types of its eight columns. The three write methods each open their own
' connection, start a ReadCommitted transaction, pass it to every DBA call, and commit only when
' all calls succeed. No state is kept between calls, because every method creates and disposes its
' own DBA object.
Option Explicit On
Imports MelleRa.BR
Imports SytaVan.DBA
Imports MelleRa.DBA
Imports EvmeFen

Namespace BR
    Public Class brHyoshiToroku_TokkiJikou210
        Inherits BaseBusinessRule

        ''' <summary>
        ''' Empty override of the base rule's hook, so nothing has to be loaded before the methods
        ''' are used.
        ''' </summary>
        Protected Overrides Sub LoadConfigurator()
        End Sub

        ''' <summary>
        ''' 表紙登録一覧作成のDBA機能を呼び出します
        ''' </summary>
        ''' <returns> 一覧表示データ</returns>
        Public Function SelectListData() As DataTable

            '一覧表示データはDBAのメソッドを呼び出して入手する
            Using dbaHyoshiToroku_TokkiJikou210 As New dbaHyoshiToroku_TokkiJikou210()
                Dim selectDataTable As DataTable
                selectDataTable = dbaHyoshiToroku_TokkiJikou210.SelectListData()

                ' A Nothing result from the DBA is passed on as Nothing, not as an empty table, so
                ' callers must check for it.
                If IsNothing(selectDataTable) Then
                    Return Nothing

                Else
                    Dim returnDataTable As DataTable
                    ' Clone copies the columns but no rows. Importing the rows one by one gives
                    ' the caller a table separate from the DBA's, and that table stays valid after
                    ' the Using block disposes the DBA object.
                    returnDataTable = selectDataTable.Clone()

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
            Using dbaHyoshiToroku_TokkiJikou210 As New dbaHyoshiToroku_TokkiJikou210()
                Dim selectDataTable As DataTable
                selectDataTable = dbaHyoshiToroku_TokkiJikou210.SelectListData2(strName, bolDelFlg, strTorokubiSt, strTorokubiEN, strKoshinbiST, strKoshinbiEN, strTorokuUser, strKoshinUser)

                If IsNothing(selectDataTable) Then
                    Return Nothing

                Else
                    Dim returnDataTable As DataTable
                    returnDataTable = selectDataTable.Clone()

                    ' A column's type may only be changed while it holds no data, so this is done
                    ' on the empty clone before any import. The DBA result must have at least
                    ' eight columns; index 3 becomes Int32 and the rest become String.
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
        ''' Deletes each entity in delArray in one transaction and returns True once all are
        ''' committed. An empty list commits nothing and still returns True, while any failure rolls
        ''' back every earlier delete and is rethrown.
        ''' </summary>
        Public Function DeleteData(ByVal delArray As ArrayList) As Boolean

            Dim connection As IDbConnection = Nothing
            Dim transaction As IDbTransaction = Nothing

            Try
                connection = GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
                connection.Open()
                transaction = connection.BeginTransaction(IsolationLevel.ReadCommitted)

                Using dbaHyoshiToroku_TokkiJikou210 As New dbaHyoshiToroku_TokkiJikou210()

                    ' Elements must be entityMast, or the cast fails here and the batch is rolled
                    ' back; a Nothing list also fails here.
                    For Each objMasterEntity As Entity.entityMast In delArray
                        dbaHyoshiToroku_TokkiJikou210.Delete(transaction, objMasterEntity)
                    Next
                End Using
                transaction.Commit()
            Catch ex As Exception
                ' The transaction is still Nothing when getting or opening the connection failed,
                ' so there is nothing to roll back then.
                If Not IsNothing(transaction) Then
                    transaction.Rollback()
                End If
                Logging.Error(ex)
                Throw

            Finally
                ' Runs on success and failure alike, disposing the transaction before the
                ' connection it was started on.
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
        ''' Same all-or-nothing flow as DeleteData, but each entity goes to the DBA's Delete2
        ''' instead of Delete.
        ''' </summary>
        Public Function DeleteData2(ByVal delArray As ArrayList) As Boolean

            Dim connection As IDbConnection = Nothing
            Dim transaction As IDbTransaction = Nothing

            Try
                connection = GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
                connection.Open()
                transaction = connection.BeginTransaction(IsolationLevel.ReadCommitted)

                Using dbaHyoshiToroku_TokkiJikou210 As New dbaHyoshiToroku_TokkiJikou210()

                    For Each objMasterEntity As Entity.entityMast In delArray
                        dbaHyoshiToroku_TokkiJikou210.Delete2(transaction, objMasterEntity)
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
                connection = GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
                connection.Open()
                transaction = connection.BeginTransaction(IsolationLevel.ReadCommitted)

                Using dbaHyoshiToroku_TokkiJikou210 As New dbaHyoshiToroku_TokkiJikou210()

                    ' All inserts run before any update, on the same transaction. With three
                    ' inserts and two updates, a failure on the second update also undoes the
                    ' three inserts.
                    For Each objMasterEntity As Entity.entityMast In regArray
                        dbaHyoshiToroku_TokkiJikou210.Insert(transaction, objMasterEntity)
                    Next
                    For Each objMasterEntity2 As Entity.entityMast In updArray
                        dbaHyoshiToroku_TokkiJikou210.Update(transaction, objMasterEntity2)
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

        ''' <summary>
        ''' 該当するマスタを取得するメソッド
        ''' </summary>
        Public Function SelectUserEntity(ByVal Meisyo As String) As Entity.entityMast

            Dim rtnUserEntity As Entity.entityMast = New Entity.entityMast()

            Using dbaHyoshiToroku_TokkiJikou210 As New dbaHyoshiToroku_TokkiJikou210()

                ' The new entity made above is replaced here, so the caller gets exactly what
                ' SelectUserData returns for Meisyo.
                rtnUserEntity = dbaHyoshiToroku_TokkiJikou210.SelectUserData(Meisyo)

            End Using

            Return rtnUserEntity

        End Function
    End Class
End Namespace
