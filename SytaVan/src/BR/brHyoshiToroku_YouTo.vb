' Gives screens list data and batch writes for one master through its DBA class. The plain list
' method returns a copy of the DBA's table as it is, while the filtered one passes eight search
' arguments through and returns a copy whose eight columns are retyped. The delete and register
' methods share one pattern: open a connection, begin a ReadCommitted transaction, loop the DBA
' calls over the given entities, and commit. On any exception they roll back, log and rethrow. A
' single entity can also be fetched by Meisyo.
Option Explicit On
Imports MelleRa.BR
Imports SytaVan.DBA
Imports MelleRa.DBA
Imports EvmeFen

Namespace BR
    Public Class brHyoshiToroku_YouTo
        Inherits BaseBusinessRule

        ''' <summary>
        ''' Nothing is configured here; the override only satisfies the base class.
        ''' </summary>
        Protected Overrides Sub LoadConfigurator()
        End Sub

        ''' <summary>
        ''' 表紙登録一覧作成のDBA機能を呼び出します
        ''' </summary>
        ''' <returns> 一覧表示データ</returns>
        Public Function SelectListData() As DataTable

            '一覧表示データはDBAのメソッドを呼び出して入手する
            Using dbaHyoshiToroku_YouTo As New dbaHyoshiToroku_YouTo()
                Dim selectDataTable As DataTable
                selectDataTable = dbaHyoshiToroku_YouTo.SelectListData()

                If IsNothing(selectDataTable) Then
                    Return Nothing

                Else
                    Dim returnDataTable As DataTable
                    ' The clone has the DBA table's columns but no rows, so the loop below fills a
                    ' fresh table that the caller may change without touching the DBA's own.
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
            Using dbaHyoshiToroku_YouTo As New dbaHyoshiToroku_YouTo()
                Dim selectDataTable As DataTable
                ' The eight filter arguments go to the DBA unchanged; this layer does no checking
                ' of them.
                selectDataTable = dbaHyoshiToroku_YouTo.SelectListData2(strName, bolDelFlg, strTorokubiSt, strTorokubiEN, strKoshinbiST, strKoshinbiEN, strTorokuUser, strKoshinUser)

                ' Passed on as Nothing rather than turned into an empty table.
                If IsNothing(selectDataTable) Then
                    Return Nothing

                Else
                    Dim returnDataTable As DataTable
                    returnDataTable = selectDataTable.Clone()

                    ' This must run before ImportRow, because DataType can only change on a column
                    ' with no data. Afterwards columns 0 to 2 and 4 to 7 are String and column 3
                    ' is Int32, and a source table with fewer than eight columns would throw here.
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
        ''' Deletes all entities in delArray as one unit. True is returned only after the commit,
        ''' and an exception from any Delete undoes the deletes before it.
        ''' </summary>
        Public Function DeleteData(ByVal delArray As ArrayList) As Boolean

            Dim connection As IDbConnection = Nothing
            Dim transaction As IDbTransaction = Nothing

            Try
                ' Each write call gets a new connection with the same fixed arguments, so separate
                ' calls never share a transaction.
                connection = GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
                connection.Open()
                transaction = connection.BeginTransaction(IsolationLevel.ReadCommitted)

                Using dbaHyoshiToroku_YouTo As New dbaHyoshiToroku_YouTo()

                    For Each objMasterEntity As Entity.entityMast In delArray
                        dbaHyoshiToroku_YouTo.Delete(transaction, objMasterEntity)
                    Next
                End Using
                transaction.Commit()
            Catch ex As Exception
                ' Skipped when the failure came before BeginTransaction, since no transaction
                ' exists yet.
                If Not IsNothing(transaction) Then
                    transaction.Rollback()
                End If
                Logging.Error(ex)
                ' Rethrows the original exception after rollback and logging, so the caller still
                ' sees the failure instead of a False result.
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
        ''' Mirrors DeleteData step for step; only the DBA call differs, Delete2 instead of Delete.
        ''' </summary>
        Public Function DeleteData2(ByVal delArray As ArrayList) As Boolean

            Dim connection As IDbConnection = Nothing
            Dim transaction As IDbTransaction = Nothing

            Try
                connection = GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
                connection.Open()
                transaction = connection.BeginTransaction(IsolationLevel.ReadCommitted)

                Using dbaHyoshiToroku_YouTo As New dbaHyoshiToroku_YouTo()

                    For Each objMasterEntity As Entity.entityMast In delArray
                        dbaHyoshiToroku_YouTo.Delete2(transaction, objMasterEntity)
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
        ''' regArray entries are inserted first and updArray entries updated second, all in one
        ''' transaction. Both lists must be non-Nothing, though either may be empty, and an empty
        ''' pair still commits and returns True.
        ''' </summary>
        Public Function RegistData(ByVal regArray As ArrayList, ByVal updArray As ArrayList) As Boolean

            Dim connection As IDbConnection = Nothing
            Dim transaction As IDbTransaction = Nothing

            Try
                connection = GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
                connection.Open()
                transaction = connection.BeginTransaction(IsolationLevel.ReadCommitted)

                Using dbaHyoshiToroku_YouTo As New dbaHyoshiToroku_YouTo()

                    For Each objMasterEntity As Entity.entityMast In regArray
                        dbaHyoshiToroku_YouTo.Insert(transaction, objMasterEntity)
                    Next
                    For Each objMasterEntity2 As Entity.entityMast In updArray
                        dbaHyoshiToroku_YouTo.Update(transaction, objMasterEntity2)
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
                ' The transaction is disposed before its connection, whether the work committed or
                ' failed.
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

            Using dbaHyoshiToroku_YouTo As New dbaHyoshiToroku_YouTo()

                ' Whatever SelectUserData returns, Nothing included, becomes the result; the
                ' entity created above is not kept.
                rtnUserEntity = dbaHyoshiToroku_YouTo.SelectUserData(Meisyo)

            End Using

            Return rtnUserEntity

        End Function
    End Class
End Namespace
