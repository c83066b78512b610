' Business rules for one table through dbaKosyuKanrenBunrui: a single-entity lookup plus
' transactional batch insert and delete. Each write method opens its own connection and
' ReadCommitted transaction and hands that transaction to every dba call. It commits at the end,
' or on any exception rolls back, logs and rethrows. It always disposes the transaction and then
' the connection, so each call is all-or-nothing.
Imports SytaVan.DBA
Imports SytaVan.Entity

Namespace BR
    ''' <summary>
    ''' Businessruleクラス
    ''' </summary>
    ''' <remarks></remarks>
    Public Class brKosyuKanrenBunrui
        Inherits MelleRa.BR.BaseBusinessRule
        Protected Overrides Sub LoadConfigurator()
        End Sub

#Region "メソッド"
        ''' <summary>
        ''' Looks up one entity by the two codes and returns the dba's result unchanged, which may
        ''' be Nothing.
        ''' </summary>
        Public Function SelectUserEntity1(ByVal strKosyuCode As String, ByVal strCyuCode As String) As entityKosyuKanrenBunrui
            Dim Entity As entityKosyuKanrenBunrui = Nothing
            Using dba As New dbaKosyuKanrenBunrui()

                Entity = dba.SelectUserData1(strKosyuCode, strCyuCode)
            End Using
            Return Entity
        End Function

        ''' <summary>
        ''' Only inserts are performed. updArray is accepted but never read, so entities placed in
        ''' it are not written.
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

                Using dba As New dbaKosyuKanrenBunrui
                    Dim s As entityKosyuKanrenBunrui

                    '追加データ
                    For Each s In regArray
                        ' A failed insert or an element that cannot be cast to
                        ' entityKosyuKanrenBunrui jumps to the Catch, which undoes all earlier
                        ' inserts in this call.
                        dba.Insert1(tran, s)
                    Next

                End Using
                tran.Commit() 'コミット/ロールバック

            Catch ex As Exception
                If Not IsNothing(tran) Then
                    tran.Rollback()
                End If
                EvmeFen.Logging.Error(ex)
                ' Rethrowing after logging means callers never see False; True after commit is the
                ' only return value.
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
        ''' Runs Delete0 for each entity in one transaction, so either every listed row is deleted
        ''' or none is. An empty list simply commits and returns True.
        ''' </summary>
        Public Function DeleteData0(ByVal DeleteArray As ArrayList) As Boolean
            Dim cn As IDbConnection = Nothing
            Dim tran As IDbTransaction = Nothing

            Try
                '接続を開く
                cn = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)

                cn.Open()
                'BeginTransaction
                tran = cn.BeginTransaction(IsolationLevel.ReadCommitted) 'トランザクション開始

                Using dba As New dbaKosyuKanrenBunrui
                    Dim s As entityKosyuKanrenBunrui
                    For Each s In DeleteArray
                        dba.Delete0(tran, s)
                    Next
                End Using
                ' Commit happens only after the Using block has disposed the dba, so the
                ' transaction must outlive the dba object that used it.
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
