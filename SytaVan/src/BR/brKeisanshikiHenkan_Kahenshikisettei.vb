' Business rules for entityKeisanshikiHenkan_Kahenshikisettei rows, working through
' DBA.dbaKeisanshikiHenkan_kahenshikisettei. The read returns a detached DataTable copy, or
' Nothing when the data-access layer returns Nothing. Each write method owns a connection and a
' single ReadCommitted transaction for its whole batch; it commits after every call succeeds and
' otherwise rolls back, logs and rethrows. The connection and transaction are disposed in Finally
' on both paths, and nothing is kept between calls.
Imports EvmeFen

Namespace BR
Public Class brKeisanshikiHenkan_Kahenshikisettei
    Inherits MelleRa.BR.BaseBusinessRule

    ''' <summary>
    ''' Empty override: no configuration is loaded for this rule class.
    ''' </summary>
    Protected Overrides Sub LoadConfigurator()

    End Sub

    ''' <summary>
    ''' The optional filters default to empty strings and are forwarded as given; only the
    ''' data-access call decides what they match.
    ''' </summary>
    Public Function SelectListData(Optional ByVal strShikichi As String = "", _
                                   Optional ByVal strClearFlg As String = "") As DataTable

        Dim returnValue As DataTable

        'DBAオブジェクトの生成
        Using dba As New DBA.dbaKeisanshikiHenkan_kahenshikisettei

            Dim dt As DataTable

            dt = dba.SelectListData(strShikichi, strClearFlg)
            If IsNothing(dt) Then
                Return Nothing
            End If

            ' An empty clone plus one ImportRow per row yields a copy whose rows keep their values
            ' and states, apart from the table the disposed data-access object produced.
            returnValue = dt.Clone

            For Each row As DataRow In dt.Rows
                returnValue.ImportRow(row)
            Next

        End Using

        Return returnValue

    End Function

    ''' <summary>
    ''' データ登録
    ''' </summary>
    ''' <param name="regArray">追加データセット</param>
    ''' <param name="updArray">変更データセット</param>
    Public Function RegistData(ByVal regArray As ArrayList, ByVal updArray As ArrayList) As Boolean

        ' Declared as Nothing outside Try so Catch and Finally can test which objects were
        ' actually created.
        Dim con As IDbConnection = Nothing
        Dim tran As IDbTransaction = Nothing

        Try
            'DB接続オブジェクトの生成
            con = MelleRa.DBA.Helper.GetConnection("1", _
                                                        "外堀", _
                                                        "", _
                                                        MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            '接続オブジェクトを開く。
            con.Open()
            'トランザクション開始
            tran = con.BeginTransaction(IsolationLevel.ReadCommitted)

            Using dba As New DBA.dbaKeisanshikiHenkan_kahenshikisettei

                ' Inserts run first and updates second, both through the same transaction. With
                ' two new and three changed entities, the five data-access calls either all commit
                ' or none do. Each list element must be an
                ' entityKeisanshikiHenkan_Kahenshikisettei, or the cast in For Each fails.
                For Each regCls As Entity.entityKeisanshikiHenkan_Kahenshikisettei In regArray
                    'データ追加
                    dba.Insert(tran, regCls)
                Next

                For Each updCls As Entity.entityKeisanshikiHenkan_Kahenshikisettei In updArray
                    'データ更新
                    dba.Update(tran, updCls)
                Next

            End Using

            'トランザクションコミット
            tran.Commit()

        Catch ex As Exception
            ' A failure during GetConnection or Open leaves tran as Nothing, so rollback is only
            ' tried once a transaction exists.
            If Not IsNothing(tran) Then tran.Rollback()
            Logging.Error(ex)
            Throw
        Finally
            If Not IsNothing(tran) Then tran.Dispose()
            If Not IsNothing(con) Then con.Dispose()
        End Try

        Return True


    End Function

    ''' <summary>
    ''' データ削除
    ''' </summary>
    Public Function DeleteData() As Boolean
        ' Delete receives only the transaction, so the set of rows removed depends wholly on the
        ' data-access method.
        Dim con As IDbConnection = Nothing
        Dim tran As IDbTransaction = Nothing

        Try
            'DB接続オブジェクトの生成
            con = MelleRa.DBA.Helper.GetConnection("1", _
                                                        "外堀", _
                                                        "", _
                                                        MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            '接続オブジェクトを開く。
            con.Open()
            'トランザクション開始
            tran = con.BeginTransaction(IsolationLevel.ReadCommitted)

            'データ削除
            Using dba As New DBA.dbaKeisanshikiHenkan_kahenshikisettei
                dba.Delete(tran)
            End Using

            'トランザクションコミット
            tran.Commit()

        Catch ex As Exception
            If Not IsNothing(tran) Then tran.Rollback()
            Logging.Error(ex)
            Throw
        Finally
            If Not IsNothing(tran) Then tran.Dispose()
            If Not IsNothing(con) Then con.Dispose()
        End Try

        Return True
    End Function

    ''' <summary>
    ''' データ削除
    ''' </summary>
    Public Function DeleteData1(ByVal delArray As ArrayList) As Boolean
        ' Each delArray element is deleted through Delete1 in turn; an empty list commits an empty
        ' transaction and still returns True.
        Dim con As IDbConnection = Nothing
        Dim tran As IDbTransaction = Nothing

        Try
            'DB接続オブジェクトの生成
            con = MelleRa.DBA.Helper.GetConnection("1", _
                                                        "外堀", _
                                                        "", _
                                                        MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            '接続オブジェクトを開く。
            con.Open()
            'トランザクション開始
            tran = con.BeginTransaction(IsolationLevel.ReadCommitted)

            'データ削除
            Using dba As New DBA.dbaKeisanshikiHenkan_kahenshikisettei
                For Each delCls As Entity.entityKeisanshikiHenkan_Kahenshikisettei In delArray
                    dba.Delete1(tran, delCls)
                Next

            End Using

            'トランザクションコミット
            tran.Commit()

        Catch ex As Exception
            If Not IsNothing(tran) Then tran.Rollback()
            Logging.Error(ex)
            Throw
        Finally
            If Not IsNothing(tran) Then tran.Dispose()
            If Not IsNothing(con) Then con.Dispose()
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Deletes by intGyoichi through Delete2; the value is not checked here, so zero or negative
    ''' numbers reach the data-access call unchanged.
    ''' </summary>
    Public Function DeleteData2(ByVal intGyoichi As Integer) As Boolean
        Dim con As IDbConnection = Nothing
        Dim tran As IDbTransaction = Nothing

        Try
            'DB接続オブジェクトの生成
            con = MelleRa.DBA.Helper.GetConnection("1", _
                                                        "外堀", _
                                                        "", _
                                                        MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            '接続オブジェクトを開く。
            con.Open()
            'トランザクション開始
            tran = con.BeginTransaction(IsolationLevel.ReadCommitted)

            'データ削除
            Using dba As New DBA.dbaKeisanshikiHenkan_kahenshikisettei
                dba.Delete2(tran, intGyoichi)
            End Using

            'トランザクションコミット
            tran.Commit()

        Catch ex As Exception
            If Not IsNothing(tran) Then tran.Rollback()
            Logging.Error(ex)
            Throw
        Finally
            ' The transaction is disposed before its connection, on success and failure alike.
            If Not IsNothing(tran) Then tran.Dispose()
            If Not IsNothing(con) Then con.Dispose()
        End Try

        ' Only reached after a successful commit.
        Return True
    End Function

End Class
End Namespace
