' Reads and writes records through dbaJisyamei and gives the list read fixed column types. The
' list read clones the returned schema, retypes nine columns and then imports each row into the
' clone. Deletes and register batches each run in their own ReadCommitted transaction on a fresh
' connection, and on any exception they roll back, log and rethrow. Unlike the register methods in
' brJidousyoriKanri and brJidousyoriMeisaiFile, inserts run before updates.
Imports SytaVan.Entity
Imports SytaVan.DBA
Imports System.Data
Imports System.Data.SqlClient
Imports EvmeFen                                 'Logging用
Imports MelleRa.BR
Imports MelleRa.DBA

Namespace BR
    Public Class brJisyamei
        Inherits BaseBusinessRule

        ''' <summary>
        ''' Configuratorの読込み
        ''' </summary>
        ''' <remarks>独自のConfiguratorを読込ませる際に使用</remarks>
        Protected Overrides Sub LoadConfigurator()

        End Sub

        ''' <summary>
        ''' 自社名リスト一覧を取得する
        ''' </summary>
        ''' <param name="strJisyaCD">自社コード</param>
        ''' <returns>自社名リスト一覧</returns>
        Public Function SelectListData(strJisyaCD As String) As DataTable

            Dim dt As DataTable

            Using dba As New dbaJisyamei
                dt = dba.SelectListData(strJisyaCD)

                ' A Nothing result skips the retyping and is returned directly.
                If IsNothing(dt) = True Then
                    Return Nothing
                Else
                    ' Retyping happens on the still-empty clone because a column's DataType cannot
                    ' be changed once it holds data. Columns 0, 1, 5 and 6 become Integer, and
                    ' columns 2, 3, 4, 7 and 8 become String, so the query result must have at
                    ' least nine columns.
                    Dim dt2 = dt.Clone
                    dt2.Columns(0).DataType = GetType(Integer)
                    dt2.Columns(1).DataType = GetType(Integer)
                    dt2.Columns(2).DataType = GetType(String)
                    dt2.Columns(3).DataType = GetType(String)
                    dt2.Columns(4).DataType = GetType(String)
                    dt2.Columns(5).DataType = GetType(Integer)
                    dt2.Columns(6).DataType = GetType(Integer)
                    dt2.Columns(7).DataType = GetType(String)
                    dt2.Columns(8).DataType = GetType(String)
                    ' Rows are imported only after every column has its new type, so each value
                    ' lands in the retyped columns.
                    For Each dr As DataRow In dt.Rows
                        dt2.ImportRow(dr)
                    Next
                    Return dt2
                End If
            End Using

        End Function


        ''' <summary>
        ''' 指定した自社名情報を削除する
        ''' </summary>
        ''' <param name="DeleteArray">削除対象のEntityの内容</param>
        ''' <returns>TRUE True：成功 False：失敗</returns>
        Public Function DeleteData(DeleteArray As ArrayList) As Boolean

            Dim con As IDbConnection = Nothing
            Dim tran As IDbTransaction = Nothing

            Try

                con = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
                con.Open()

                '連続挿入にてデータを更新する為、トランザクションをはる
                tran = con.BeginTransaction(IsolationLevel.ReadCommitted)

                Using dba As New dbaJisyamei
                    ' Each element is cast to entityJisyamei, and a wrong element type throws
                    ' inside the Try and rolls back the batch.
                    For Each enti As entityJisyamei In DeleteArray
                        dba.Delete(tran, enti)
                    Next
                End Using

                tran.Commit() '問題がなければ処理を確定

            Catch ex As Exception
                ' A rollback is attempted only when a transaction was actually begun.
                If IsNothing(tran) = False Then
                    tran.Rollback()
                End If
                Logging.Error(ex)
                Throw
            Finally
                If IsNothing(tran) = False Then
                    tran.Dispose()
                End If
                If IsNothing(con) = False Then
                    con.Dispose()
                End If
            End Try
            Return True

        End Function


        ''' <summary>
        ''' 指定した自社名情報を登録・更新する
        ''' </summary>
        ''' <param name="regArray">登録対象のEntityの内容</param>
        ''' <param name="updArray">更新対象のEntityの内容</param>
        ''' <returns>TRUE True：成功 False：失敗</returns>
        Public Function RegistData(regArray As ArrayList, updArray As ArrayList) As Boolean

            Dim con As IDbConnection = Nothing
            Dim tran As IDbTransaction = Nothing

            Try

                con = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
                con.Open()

                '連続挿入にてデータを更新する為、トランザクションをはる
                tran = con.BeginTransaction(IsolationLevel.ReadCommitted)

                Using dba As New dbaJisyamei
                    ' Inserts are sent before updates, so updates in the same call run after this
                    ' batch's new rows are in place within the transaction.
                    For Each enti As entityJisyamei In regArray
                        dba.Insert(tran, enti)
                    Next
                    For Each enti As entityJisyamei In updArray
                        dba.Update(tran, enti)
                    Next
                End Using

                ' The commit happens only after both loops have finished without an exception.
                tran.Commit() '問題がなければ処理を確定

            Catch ex As Exception
                If IsNothing(tran) = False Then
                    tran.Rollback()
                End If
                Logging.Error(ex)
                Throw
            Finally
                If IsNothing(tran) = False Then
                    tran.Dispose()
                End If
                If IsNothing(con) = False Then
                    con.Dispose()
                End If
            End Try

            ' Returns True after the commit, and failures leave through the rethrown exception
            ' instead.
            Return True

        End Function

    End Class
End Namespace
