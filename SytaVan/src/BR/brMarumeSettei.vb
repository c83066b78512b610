' Business rules for one table through dbaMarumeSettei: list and single-entity reads plus
' transactional insert, update and delete batches. The reads create a dba in a Using block and
' return its data, with the list copied into a cloned DataTable. The writes open their own
' connection and ReadCommitted transaction and pass it to each dba call. They commit, or on any
' exception roll back, log and rethrow, then dispose the transaction and connection.
Imports SytaVan.DBA
Imports SytaVan.Entity

Namespace BR
    ''' <summary>
    ''' Businessruleクラス
    ''' </summary>
    ''' <remarks></remarks>
    Public Class brMarumeSettei
        Inherits MelleRa.BR.BaseBusinessRule
        Protected Overrides Sub LoadConfigurator()
        End Sub

#Region "メソッド"
        ''' <summary>
        ''' One transaction covers every Delete1 call, so a single failure rolls back all deletes in
        ''' DeleteArray; an empty list commits and returns True.
        ''' </summary>
        Public Function DeleteData1(ByVal DeleteArray As ArrayList) As Boolean
            Dim cn As IDbConnection = Nothing
            Dim tran As IDbTransaction = Nothing

            Try
                '接続を開く
                cn = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)

                cn.Open()
                'BeginTransaction
                tran = cn.BeginTransaction(IsolationLevel.ReadCommitted) 'トランザクション開始

                Using dba As New dbaMarumeSettei
                    Dim s As entityMarumeSettei
                    For Each s In DeleteArray
                        dba.Delete1(tran, s)
                    Next
                End Using
                tran.Commit() 'コミット/ロールバック

            Catch ex As Exception
                If Not IsNothing(tran) Then
                    tran.Rollback()
                End If
                EvmeFen.Logging.Error(ex)
                Throw
            Finally
                If Not IsNothing(tran) Then
                    tran.Dispose()
                End If
                If Not IsNothing(cn) Then
                    cn.Dispose() 'コネクションは行儀良く捨てましょう。
                End If
            End Try
            Return True 'コミット成功
        End Function

        ''' <summary>
        ''' Returns a clone of the dba's table with the same column types and copied rows, or
        ''' Nothing when the dba returns Nothing.
        ''' </summary>
        Public Function SelectListData() As DataTable

            'SELECT実行処理
            Dim rtnTable As DataTable
            Using dba As New dbaMarumeSettei
                Dim DADT As DataTable = dba.SelectListData()

                If IsNothing(DADT) Then
                    Return Nothing
                End If

                'データ作成ロジック    
                rtnTable = DADT.Clone

                'データの挿入
                Dim dr As DataRow
                For Each dr In DADT.Rows
                    rtnTable.ImportRow(dr)
                Next

            End Using

            Return rtnTable
        End Function

        ''' <summary>
        ''' Returns the dba's entity for EmpCd unchanged, which is Nothing when the dba finds none.
        ''' </summary>
        Public Function SelectUserEntity1(ByVal EmpCd As String) As entityMarumeSettei
            Dim Entity As entityMarumeSettei = Nothing
            Using dba As New dbaMarumeSettei()

                Entity = dba.SelectUserData1(EmpCd)
            End Using
            Return Entity
        End Function

        ''' <summary>
        ''' Runs Insert1 for each entry in regArray, then Update1 for each entry in updArray, all in
        ''' one transaction.
        ''' </summary>
        Public Function RegistData1(ByVal regArray As ArrayList, ByVal updArray As ArrayList) As Boolean
            Dim cn As IDbConnection = Nothing
            Dim tran As IDbTransaction = Nothing

            Try
                '接続を開く
                cn = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)

                cn.Open()
                'BeginTransaction
                tran = cn.BeginTransaction(IsolationLevel.ReadCommitted) 'トランザクション開始

                Using dba As New dbaMarumeSettei
                    Dim s As entityMarumeSettei

                    '追加データ
                    For Each s In regArray
                        ' An element that is not an entityMarumeSettei throws InvalidCastException
                        ' when For Each casts it, and the Catch then rolls back everything done so
                        ' far.
                        dba.Insert1(tran, s)
                    Next

                    '更新データ
                    For Each s In updArray
                        dba.Update1(tran, s)
                    Next

                End Using
                ' After Commit the method can only return True; every failure path rethrows after
                ' rollback and logging.
                tran.Commit() 'コミット/ロールバック

            Catch ex As Exception
                If Not IsNothing(tran) Then
                    tran.Rollback()
                End If
                EvmeFen.Logging.Error(ex)
                Throw
            Finally
                If Not IsNothing(tran) Then
                    tran.Dispose()
                End If
                If Not IsNothing(cn) Then
                    cn.Dispose() 'コネクションは行儀良く捨てましょう。
                End If
            End Try
            Return True 'コミット成功
        End Function

#End Region

    End Class


End Namespace
