' Business rules for the 中分類 master. Each write method opens its own SQL Server connection through
' MelleRa.DBA.Helper and starts a ReadCommitted transaction. It hands that transaction to a
' dbaCyubunruiMaster for each entity, then commits. On any exception it rolls back, logs through
' EvmeFen.Logging and rethrows. Read methods use a dbaCyubunruiMaster without a transaction and
' return either its entity or a row-by-row copy of its DataTable, sometimes with columns retyped
' first. The class holds no fields, so calls share no state and need no set order.
Imports SytaVan.DBA
Imports SytaVan.Entity
Imports MelleRa.BR
Imports MelleRa.DBA

Namespace BR

    Public Class brCyubunruiMaster
        Inherits BaseBusinessRule
        '中分類マスタのビジネスロジッククラス
        Protected Overrides Sub LoadConfigurator()

        End Sub


        ''' <summary>
        ''' データ物理削除処理
        ''' </summary>
        ''' <param name="DeleteArray">削除データリスト</param>
        Public Function DeleteData0(ByVal DeleteArray As ArrayList) As Boolean
            ' Declared before the Try and set to Nothing so the Catch and Finally blocks can test
            ' whether the connection and transaction were ever created.
            Dim conMain As System.Data.IDbConnection = Nothing
            Dim tra As System.Data.IDbTransaction = Nothing
            Try
                ' A new connection is opened on every call. If GetConnection or Open throws, only
                ' the Finally block's disposal of any created connection has work to do.
                conMain = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
                conMain.Open() '接続
                ' Every delete below runs inside this one transaction, so either all rows in
                ' DeleteArray are removed or, after any failure, none are.
                tra = conMain.BeginTransaction(IsolationLevel.ReadCommitted) 'トランザクション開始
                Using dba As New dbaCyubunruiMaster()
                    ' Each ArrayList item is cast to entityCyubunruiMaster. An item of another
                    ' type throws InvalidCastException and a Nothing list throws
                    ' NullReferenceException, and both roll back the batch. An empty list commits
                    ' an empty transaction and returns True.
                    For Each entity As entityCyubunruiMaster In DeleteArray
                        dba.Delete0(tra, entity)
                    Next
                End Using
                ' Runs only after every row has succeeded and the dba has been disposed.
                tra.Commit() 'コミット
            Catch ex As Exception
                ' Rollback is attempted only when a transaction was begun. A failure in
                ' GetConnection or Open leaves nothing to undo.
                If Not IsNothing(tra) Then
                    tra.Rollback() '異常時ロールバック
                End If
                EvmeFen.Logging.Error(ex)
                ' The bare Throw rethrows the same exception after logging. The method therefore
                ' never returns False: it either returns True or throws.
                Throw
            Finally
                ' Runs on success and on failure, disposing the transaction before the connection
                ' it was begun on.
                If Not IsNothing(tra) Then
                    tra.Dispose()
                End If
                If Not IsNothing(conMain) Then
                    conMain.Dispose()
                End If
            End Try
            Return True
        End Function

        ''' <summary>
        ''' データ削除処理
        ''' </summary>
        ''' <param name="DeleteArray">削除データリスト</param>
        Public Function DeleteData1(ByVal DeleteArray As ArrayList) As Boolean
            Dim conMain As System.Data.IDbConnection = Nothing
            Dim tra As System.Data.IDbTransaction = Nothing
            Try
                conMain = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
                conMain.Open() '接続
                tra = conMain.BeginTransaction(IsolationLevel.ReadCommitted) 'トランザクション開始
                Using dba As New dbaCyubunruiMaster()
                    For Each entity As entityCyubunruiMaster In DeleteArray
                        ' Same flow as DeleteData0, except each entity is passed to dba.Delete1
                        ' instead of Delete0. The rollback, logging and disposal rules are
                        ' identical.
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
                If Not IsNothing(tra) Then
                    tra.Dispose()
                End If
                If Not IsNothing(conMain) Then
                    conMain.Dispose()
                End If
            End Try
            Return True
        End Function
        ''' <summary>
        ''' データ取得処理
        ''' </summary>
        Public Function SelectListData(Optional ByVal strDaibunruiCD As String = "",
        Optional ByVal strCyubunruiCD As String = "", Optional ByVal blnDelete As Boolean = False) As DataTable
            ' No transaction here. The Using block disposes the dba on every exit, including the
            ' early Return.
            Using dba As New dbaCyubunruiMaster()
                Dim pelrimexData As DataTable = dba.SelectListData(strDaibunruiCD, strCyubunruiCD, blnDelete)
                ' A Nothing from the dba is passed on as Nothing rather than as an empty table, so
                ' callers must check for it.
                If IsNothing(pelrimexData) Then Return Nothing
                ' Clone copies only the schema, and ImportRow then copies each row. The caller
                ' gets a table separate from the one the dba built.
                Dim dtOutData As DataTable = pelrimexData.Clone
                For Each drRow As DataRow In pelrimexData.Rows
                    dtOutData.ImportRow(drRow)
                Next
                Return dtOutData
            End Using
        End Function
        ''' <summary>
        ''' 検索時データ取得処理
        ''' </summary>
        Public Function SelectListData2(ByVal strCode_F As String, ByVal strCode_T As String,
                    ByVal strCyuCode_F As String, ByVal strCyuCode_T As String, ByVal strMeisyo As String, ByVal bolDelFlg As Boolean,
                                        ByVal strTorokuBi_F As String, ByVal strTorokuBi_T As String,
                                        ByVal strKoshinBi_F As String, ByVal strKoshinBi_T As String,
                                        ByVal strTorokuUser As String, ByVal strKoshinUser As String,
                                        Optional bolSansyoOpen As Boolean = True) As DataTable
            Using dba As New dbaCyubunruiMaster()
                Dim pelrimexData As DataTable = dba.SelectListData2(strCode_F, strCode_T, strCyuCode_F, strCyuCode_T, strMeisyo,
                                                             bolDelFlg, strTorokuBi_F, strTorokuBi_T, strKoshinBi_F, strKoshinBi_T,
                                                             strTorokuUser, strKoshinUser, bolSansyoOpen)
                If IsNothing(pelrimexData) Then Return Nothing
                ' A column's DataType can only be changed while the table holds no data, so all
                ' twelve columns are retyped on the empty clone before any ImportRow. The indexes
                ' are positional and assume the query's column order. A result with fewer than
                ' twelve columns throws IndexOutOfRangeException at the first missing index.
                Dim dtOutData As DataTable = pelrimexData.Clone
                dtOutData.Columns(0).DataType = GetType(String)
                dtOutData.Columns(1).DataType = GetType(String)
                dtOutData.Columns(2).DataType = GetType(String)
                ' Columns 3, 4 and 7 become Integer. For example, sorting on column 3 then puts 2
                ' before 10, where a String column would put "10" before "2".
                dtOutData.Columns(3).DataType = GetType(Integer)
                dtOutData.Columns(4).DataType = GetType(Integer)
                dtOutData.Columns(5).DataType = GetType(String)
                dtOutData.Columns(6).DataType = GetType(String)
                dtOutData.Columns(7).DataType = GetType(Integer)
                dtOutData.Columns(8).DataType = GetType(String)
                dtOutData.Columns(9).DataType = GetType(String)
                dtOutData.Columns(10).DataType = GetType(String)
                dtOutData.Columns(11).DataType = GetType(String)
                For Each drRow As DataRow In pelrimexData.Rows
                    dtOutData.ImportRow(drRow)
                Next
                Return dtOutData
            End Using
        End Function
        ''' <summary>
        ''' Applies the same twelve-column retyping as SelectListData2, so both methods return one
        ''' column layout. Only the query input differs.
        ''' </summary>
        Public Function SelectListData3(ByVal strKosyuCode As String) As DataTable
            Using dba As New dbaCyubunruiMaster()
                Dim pelrimexData As DataTable = dba.SelectListData3(strKosyuCode)
                If IsNothing(pelrimexData) Then Return Nothing
                Dim dtOutData As DataTable = pelrimexData.Clone
                dtOutData.Columns(0).DataType = GetType(String)
                dtOutData.Columns(1).DataType = GetType(String)
                dtOutData.Columns(2).DataType = GetType(String)
                dtOutData.Columns(3).DataType = GetType(Integer)
                dtOutData.Columns(4).DataType = GetType(Integer)
                dtOutData.Columns(5).DataType = GetType(String)
                dtOutData.Columns(6).DataType = GetType(String)
                dtOutData.Columns(7).DataType = GetType(Integer)
                dtOutData.Columns(8).DataType = GetType(String)
                dtOutData.Columns(9).DataType = GetType(String)
                dtOutData.Columns(10).DataType = GetType(String)
                dtOutData.Columns(11).DataType = GetType(String)
                For Each drRow As DataRow In pelrimexData.Rows
                    dtOutData.ImportRow(drRow)
                Next
                Return dtOutData
            End Using
        End Function
        ''' <summary>
        ''' 確認用にユーザデータを取得
        ''' </summary>
        Public Function SelectUserEntity1(strDaiCode As String, strCyuCode As String) As entityCyubunruiMaster
            ' Declared outside the Using so the entity can still be returned after the dba is
            ' disposed. It is Nothing whenever the dba returns none.
            Dim entity As entityCyubunruiMaster = Nothing
            Using dba As dbaCyubunruiMaster = New dbaCyubunruiMaster()
                entity = dba.SelectUserData1(strDaiCode, strCyuCode)
            End Using
            Return entity
        End Function

        ''' <summary>
        ''' 確認用にユーザデータを取得
        ''' </summary>
        Public Function SelectUserEntity2(strCyuCode As String) As entityCyubunruiMaster
            Dim entity As entityCyubunruiMaster = Nothing
            Using dba As dbaCyubunruiMaster = New dbaCyubunruiMaster()
                entity = dba.SelectUserData2(strCyuCode)
            End Using
            Return entity
        End Function

        ''' <summary>
        ''' データ登録処理
        ''' </summary>
        ''' <param name="regArray">登録用データリスト</param>
        Public Function RegistData1(ByVal regArray As ArrayList, ByVal updArray As ArrayList) As Boolean
            Dim conMain As System.Data.IDbConnection = Nothing
            Dim tra As System.Data.IDbTransaction = Nothing
            Try
                conMain = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
                conMain.Open() '接続
                tra = conMain.BeginTransaction(IsolationLevel.ReadCommitted) 'トランザクション開始
                ' All inserts from regArray run before any updates from updArray, in one
                ' transaction. A failure in either loop rolls back both, and an empty list just
                ' skips its loop.
                Using dba As New dbaCyubunruiMaster()
                    For Each entity As entityCyubunruiMaster In regArray
                        dba.Insert1(tra, entity)
                    Next
                    For Each entity As entityCyubunruiMaster In updArray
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
        ''' <summary>
        ''' 登録用に同名コードのユーザーのデータを取得
        ''' </summary>
        Public Function SelectUserEntity3(strCyuCode As String) As entityCyubunruiMaster
            ' Returns the dba's result as given, which may be Nothing.
            Dim entity As entityCyubunruiMaster = Nothing
            Using dba As dbaCyubunruiMaster = New dbaCyubunruiMaster()
                entity = dba.SelectUserData3(strCyuCode)
            End Using
            Return entity
        End Function
        ''' <summary>
        ''' 全データ削除
        ''' </summary>
        ''' <returns>成功時:True</returns>
        Public Function DeleteDataALL() As Boolean
            Dim conMain As System.Data.IDbConnection = Nothing
            Dim tra As System.Data.IDbTransaction = Nothing
            Try
                conMain = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
                conMain.Open() '接続
                tra = conMain.BeginTransaction(IsolationLevel.ReadCommitted) 'トランザクション開始
                ' Same transaction, rollback and disposal pattern as the other write methods,
                ' wrapped around a single DeleteALL call that takes no entity list.
                Using dba As New dbaCyubunruiMaster()
                    dba.DeleteALL(tra)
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
