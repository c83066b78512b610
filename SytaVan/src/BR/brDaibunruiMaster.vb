' Business rules for the 大分類 master, using the same pattern as brCyubunruiMaster. Writes open a
' fresh SQL Server connection and one ReadCommitted transaction, pass it to a dbaDaibunruiMaster
' for each entity, then commit. On any exception they roll back, log and rethrow. Reads return
' either a dba entity or a copied DataTable. No fields are kept between calls.
Imports SytaVan.DBA
Imports SytaVan.Entity
Imports MelleRa.BR
Imports MelleRa.DBA

Namespace BR

    Public Class brDaibunruiMaster
        Inherits BaseBusinessRule
        '大分類マスタのビジネスロジッククラス
        Protected Overrides Sub LoadConfigurator()

        End Sub


        ''' <summary>
        ''' データ物理削除処理
        ''' </summary>
        ''' <param name="DeleteArray">削除データリスト</param>
        Public Function DeleteData0(ByVal DeleteArray As ArrayList) As Boolean
            ' Kept outside the Try so Catch and Finally can tell whether a connection or
            ' transaction exists before touching it.
            Dim conMain As System.Data.IDbConnection = Nothing
            Dim tra As System.Data.IDbTransaction = Nothing
            Try
                conMain = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
                conMain.Open() '接続
                ' All deletes share this transaction, so one failing row undoes the rows already
                ' deleted in this call.
                tra = conMain.BeginTransaction(IsolationLevel.ReadCommitted) 'トランザクション開始
                Using dba As New dbaDaibunruiMaster()
                    ' Items must be entityDaibunruiMaster. A wrong type or a Nothing list throws
                    ' inside the Try and causes a rollback, while an empty list commits nothing
                    ' and returns True.
                    For Each entity As entityDaibunruiMaster In DeleteArray
                        dba.Delete0(tra, entity)
                    Next
                End Using
                tra.Commit() 'コミット
            Catch ex As Exception
                If Not IsNothing(tra) Then
                    tra.Rollback() '異常時ロールバック
                End If
                EvmeFen.Logging.Error(ex)
                ' Rethrows the original exception after logging, so a failed call never reaches
                ' the Return True.
                Throw
            Finally
                ' Disposes the transaction, then the connection, whether the batch committed or
                ' rolled back.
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
                Using dba As New dbaDaibunruiMaster()
                    For Each entity As entityDaibunruiMaster In DeleteArray
                        ' Differs from DeleteData0 only in calling Delete1 for each entity.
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
        Public Function SelectListData() As DataTable
            Using dba As New dbaDaibunruiMaster()
                Dim pelrimexData As DataTable = dba.SelectListData()
                ' A Nothing result stays Nothing instead of becoming an empty table.
                If IsNothing(pelrimexData) Then Return Nothing
                ' Copies the schema and then each row, so the returned table is separate from the
                ' dba's.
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
                   ByVal strMeisyo As String, ByVal bolDelFlg As Boolean,
                                        ByVal strTorokuBi_F As String, ByVal strTorokuBi_T As String,
                                        ByVal strKoshinBi_F As String, ByVal strKoshinBi_T As String,
                                        ByVal strTorokuUser As String, ByVal strKoshinUser As String) As DataTable
            Using dba As New dbaDaibunruiMaster()
                Dim pelrimexData As DataTable = dba.SelectListData2(strCode_F, strCode_T, strMeisyo,
                                                             bolDelFlg, strTorokuBi_F, strTorokuBi_T, strKoshinBi_F, strKoshinBi_T,
                                                             strTorokuUser, strKoshinUser)
                If IsNothing(pelrimexData) Then Return Nothing
                ' Types must be set before any rows are imported, because a DataColumn's DataType
                ' cannot change once the table holds data. The seven positional indexes assume the
                ' query's column order, and a narrower result throws IndexOutOfRangeException.
                Dim dtOutData As DataTable = pelrimexData.Clone
                dtOutData.Columns(0).DataType = GetType(String)
                dtOutData.Columns(1).DataType = GetType(String)
                ' Only column 2 becomes Integer, so it sorts numerically, with 9 before 12, while
                ' the other six columns sort as text.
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
        ''' 確認用にユーザデータを取得
        ''' </summary>
        Public Function SelectUserEntity1(strDaiCode As String) As entityDaibunruiMaster
            ' Declared outside the Using so the result, possibly Nothing, survives the dba's
            ' disposal.
            Dim entity As entityDaibunruiMaster = Nothing
            Using dba As dbaDaibunruiMaster = New dbaDaibunruiMaster()
                entity = dba.SelectUserData1(strDaiCode)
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
                ' regArray inserts all run before any updArray updates, and both lists share one
                ' transaction. A failure anywhere rolls back the inserts and updates made so far
                ' in this call.
                Using dba As New dbaDaibunruiMaster()
                    For Each entity As entityDaibunruiMaster In regArray
                        dba.Insert1(tra, entity)
                    Next
                    For Each entity As entityDaibunruiMaster In updArray
                        dba.Update1(tra, entity)
                    Next
                End Using
                ' Committed only after both loops finish and the dba is disposed.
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
