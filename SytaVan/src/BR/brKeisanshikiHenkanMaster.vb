' Business rules for entityKeisanshikiHenkanMaster data, with every call passed to
' DBA.dbaKeisanshikiHenkanMaster. SelectListData hands back a detached copy of a filtered table.
' RegistData, DeleteData, DeleteData1 and DeleteData2 each open their own connection with the same
' arguments, begin one ReadCommitted transaction, pass it to the data-access call and commit. On
' any exception the transaction is rolled back and the error is logged and rethrown, while the
' Finally block disposes the transaction and connection in every case. No state is shared between
' these methods, so a caller that runs DeleteData and then RegistData gets two separate
' transactions.
Imports EvmeFen

Namespace BR
Public Class brKeisanshikiHenkanMaster
    Inherits MelleRa.BR.BaseBusinessRule

    ''' <summary>
    ''' Empty override, so no configuration is read for this rule.
    ''' </summary>
    Protected Overrides Sub LoadConfigurator()

    End Sub

    ''' <summary>
    ''' Both filters default to empty strings and are passed unchanged to
    ''' dbaKeisanshikiHenkanMaster.SelectListData, where the meaning of an empty filter is decided;
    ''' returns Nothing when that call does.
    ''' </summary>
    Public Function SelectListData(Optional ByVal strShikichi As String = "", _
                                   Optional ByVal strClearFlg As String = "") As DataTable

        Dim returnValue As DataTable

        'DBAオブジェクトの生成
        Using dba As New DBA.dbaKeisanshikiHenkanMaster

            Dim dt As DataTable

            dt = dba.SelectListData(strShikichi, strClearFlg)
            If IsNothing(dt) Then
                Return Nothing
            End If

            ' The schema is cloned and the rows are imported one by one, so the returned table is
            ' a separate copy holding the same values and row states.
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

        ' Both start as Nothing so the Catch and Finally blocks can tell how far setup got before
        ' a failure.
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

            Using dba As New DBA.dbaKeisanshikiHenkanMaster

                ' Every regArray item is inserted before any updArray item is updated, all in one
                ' transaction. An empty list skips its loop. An item not of type
                ' entityKeisanshikiHenkanMaster throws InvalidCastException and rolls back
                ' everything written so far.
                For Each regCls As Entity.entityKeisanshikiHenkanMaster In regArray
                    'データ登録
                    dba.Insert(tran, regCls)
                Next

                For Each updCls As Entity.entityKeisanshikiHenkanMaster In updArray
                    'データ更新
                    dba.Update(tran, updCls)
                Next

            End Using

            'トランザクションコミット
            tran.Commit()

        Catch ex As Exception
            ' Rollback is skipped when the connection failed before the transaction began; the
            ' bare Throw keeps the original stack trace for the caller.
            If Not IsNothing(tran) Then tran.Rollback()
            Logging.Error(ex)
            Throw
        Finally
            If Not IsNothing(tran) Then tran.Dispose()
            If Not IsNothing(con) Then con.Dispose()
        End Try

        ' Returned only after Commit, so a caller never receives False; a failure always arrives
        ' as the rethrown exception.
        Return True


    End Function

    ''' <summary>
    ''' データ削除
    ''' </summary>
    Public Function DeleteData() As Boolean
        ' DeleteData takes no arguments and hands only the transaction to
        ' dbaKeisanshikiHenkanMaster.Delete, so which rows are removed is decided entirely by that
        ' call.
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
            Using dba As New DBA.dbaKeisanshikiHenkanMaster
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
        ' DeleteData1 deletes one entity at a time through Delete1. Because all calls share the
        ' transaction, a failure on the third of five items also restores the first two.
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
            Using dba As New DBA.dbaKeisanshikiHenkanMaster
                For Each delCls As Entity.entityKeisanshikiHenkanMaster In delArray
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
    ''' Passes intGyoichi unchanged to Delete2 inside its own transaction and returns True after the
    ''' commit; no range check is made here.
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
            Using dba As New DBA.dbaKeisanshikiHenkanMaster
                dba.Delete2(tran, intGyoichi)
            End Using

            'トランザクションコミット
            tran.Commit()

        Catch ex As Exception
            If Not IsNothing(tran) Then tran.Rollback()
            Logging.Error(ex)
            Throw
        Finally
            ' Disposal happens whether Commit succeeded or the exception is propagating: the
            ' transaction first, then its connection.
            If Not IsNothing(tran) Then tran.Dispose()
            If Not IsNothing(con) Then con.Dispose()
        End Try

        Return True
    End Function

End Class
End Namespace
