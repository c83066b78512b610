' Business rules for the 複合単価設定 master. DeleteData1 and RegistData1 each open their own SQL Server
' connection and run all their dbaFukugoTankaSettei calls in one ReadCommitted transaction,
' rolling back, logging and rethrowing on any exception. The two read methods copy the dba's
' DataTable, and SelectListData2 retypes columns first. The class keeps no state between calls.
Imports SytaVan.DBA
Imports SytaVan.Entity
Imports MelleRa.BR
Imports MelleRa.DBA

Namespace BR

    Public Class brFukugoTankaSettei
        Inherits BaseBusinessRule
        '複合単価設定マスタのビジネスロジッククラス
        Protected Overrides Sub LoadConfigurator()

        End Sub


        ''' <summary>
        ''' Returns True only after every entity is deleted and committed. Any failure, including a
        ''' wrong item type or a Nothing list, rolls back the whole batch and rethrows.
        ''' </summary>
        Public Function DeleteData1(ByVal DeleteArray As ArrayList) As Boolean
            Dim conMain As System.Data.IDbConnection = Nothing
            Dim tra As System.Data.IDbTransaction = Nothing
            Try
                ' A new connection is opened for each call. If this or Open throws, tra stays
                ' Nothing and no rollback is attempted.
                conMain = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
                conMain.Open() '接続
                tra = conMain.BeginTransaction(IsolationLevel.ReadCommitted) 'トランザクション開始
                Using dba As New dbaFukugoTankaSettei()
                    For Each entity As entityFukugoTankaSettei In DeleteArray
                        dba.Delete1(tra, entity)
                    Next
                End Using
                tra.Commit() 'コミット
            Catch ex As Exception
                If Not IsNothing(tra) Then
                    tra.Rollback() '異常時ロールバック
                End If
                EvmeFen.Logging.Error(ex)
                Throw
            Finally
                ' Disposes the transaction before the connection on both the success and failure
                ' paths.
                If Not IsNothing(tra) Then
                    tra.Dispose()
                End If
                If Not IsNothing(conMain) Then
                    conMain.Dispose()
                End If
            End Try
            Return True
        End Function

        Public Function SelectListData() As DataTable
            Using dba As New dbaFukugoTankaSettei()
                Dim pelrimexData As DataTable = dba.SelectListData()
                ' Passes Nothing through unchanged, so callers must test for it.
                If IsNothing(pelrimexData) Then Return Nothing
                Dim dtOutData As DataTable = pelrimexData.Clone
                For Each drRow As DataRow In pelrimexData.Rows
                    dtOutData.ImportRow(drRow)
                Next
                Return dtOutData
            End Using
        End Function

        Public Function SelectListData2(ByVal strFileName As String) As DataTable
            Using dba As New dbaFukugoTankaSettei()
                ' strFileName is forwarded unchanged to the dba query.
                Dim pelrimexData As DataTable = dba.SelectListData2(strFileName)
                If IsNothing(pelrimexData) Then Return Nothing
                ' The clone has no rows yet, which is required before changing column DataTypes.
                ' The seven indexes assume the query's column order.
                Dim dtOutData As DataTable = pelrimexData.Clone
                dtOutData.Columns(0).DataType = GetType(String)
                ' Columns 1 and 2 become Integer, so 3 sorts before 20 instead of "20" before "3".
                dtOutData.Columns(1).DataType = GetType(Integer)
                dtOutData.Columns(2).DataType = GetType(Integer)
                dtOutData.Columns(3).DataType = GetType(String)
                dtOutData.Columns(4).DataType = GetType(String)
                dtOutData.Columns(5).DataType = GetType(String)
                dtOutData.Columns(6).DataType = GetType(String)

                For Each drRow As DataRow In pelrimexData.Rows
                    dtOutData.ImportRow(drRow)
                Next
                Return dtOutData
            End Using
        End Function

        ''' <summary>
        ''' Inserts from regArray run before updates from updArray. Both lists share one
        ''' transaction, so a failure in either rolls back all of them.
        ''' </summary>
        Public Function RegistData1(ByVal regArray As ArrayList, ByVal updArray As ArrayList) As Boolean
            Dim conMain As System.Data.IDbConnection = Nothing
            Dim tra As System.Data.IDbTransaction = Nothing
            Try
                conMain = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
                conMain.Open() '接続
                tra = conMain.BeginTransaction(IsolationLevel.ReadCommitted) 'トランザクション開始
                Using dba As New dbaFukugoTankaSettei()
                    For Each entity As entityFukugoTankaSettei In regArray
                        dba.Insert1(tra, entity)
                    Next
                    For Each entity As entityFukugoTankaSettei In updArray
                        dba.Update1(tra, entity)
                    Next
                End Using
                tra.Commit() 'コミット
            Catch ex As Exception
                If Not IsNothing(tra) Then
                    tra.Rollback() '異常時ロールバック
                End If
                EvmeFen.Logging.Error(ex)
                Throw
            Finally
                If Not IsNothing(tra) Then
                    tra.Dispose()
                End If
                If Not IsNothing(conMain) Then
                    conMain.Dispose()
                End If
            End Try
            Return True
        End Function
    End Class
End Namespace
