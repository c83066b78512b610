' Serves list reads, single-record reads and transactional writes through dbaJisyameiKanri. Each
' list read clones the returned schema, sets column types where needed and imports the rows into
' the clone. SelectListData and SelectListData3 apply the same ten-column typing, while
' SelectListData2 retypes only the first column. Delete and register batches each open their own
' connection and ReadCommitted transaction, commit once every entity is processed, and on any
' exception roll back, log and rethrow. Registration inserts before it updates.
Imports SytaVan.Entity
Imports SytaVan.DBA
Imports System.Data
Imports System.Data.SqlClient
Imports EvmeFen                                 'Logging用
Imports MelleRa.BR
Imports MelleRa.DBA

Namespace BR
    Public Class brJisyameiKanri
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
        ''' <returns>自社名リスト一覧</returns>
        Public Function SelectListData() As DataTable
            Dim dt As DataTable

            Using dba As New dbaJisyameiKanri
                dt = dba.SelectListData()

                ' A Nothing result is returned directly, before any column typing.
                If IsNothing(dt) = True Then
                    Return Nothing
                Else
                    ' Types are set while the clone is still empty, since DataType cannot change
                    ' on a column that holds data. Columns 0, 2 and 5 become Integer, and columns
                    ' 1, 3, 4 and 6 to 9 become String, so the query must return at least ten
                    ' columns.
                    Dim dt2 = dt.Clone
                    dt2.Columns(0).DataType = GetType(Integer)
                    dt2.Columns(1).DataType = GetType(String)
                    dt2.Columns(2).DataType = GetType(Integer)
                    dt2.Columns(3).DataType = GetType(String)
                    dt2.Columns(4).DataType = GetType(String)
                    dt2.Columns(5).DataType = GetType(Integer)
                    dt2.Columns(6).DataType = GetType(String)
                    dt2.Columns(7).DataType = GetType(String)
                    dt2.Columns(8).DataType = GetType(String)
                    dt2.Columns(9).DataType = GetType(String)
                    ' Rows are imported after the retyping, so their values are held under the new
                    ' column types.
                    For Each dr As DataRow In dt.Rows
                        dt2.ImportRow(dr)
                    Next
                    Return dt2
                End If
            End Using
        End Function

        ''' <summary>
        ''' 自社名リスト一覧を取得する
        ''' </summary>
        ''' <returns>自社名リスト一覧</returns>
        Public Function SelectListData2() As DataTable
            Dim dt As DataTable

            Using dba As New dbaJisyameiKanri
                dt = dba.SelectListData2()

                If IsNothing(dt) = True Then
                    Return Nothing
                Else
                    ' Only column 0 is forced to String, and the other columns keep the types from
                    ' the query. The result therefore needs at least one column.
                    Dim dt2 = dt.Clone
                    dt2.Columns(0).DataType = GetType(String)
                    For Each dr As DataRow In dt.Rows
                        dt2.ImportRow(dr)
                    Next
                    Return dt2
                End If
            End Using
        End Function

        ''' <summary>
        ''' 自社名リスト一覧を取得する
        ''' </summary>
        ''' <returns>自社名リスト一覧</returns>
        Public Function SelectListData3(strBunrui As String) As DataTable
            ' strBunrui is passed straight to SelectListData3, and the returned table receives the
            ' same column typing as SelectListData.
            Dim dt As DataTable

            Using dba As New dbaJisyameiKanri
                dt = dba.SelectListData3(strBunrui)

                If IsNothing(dt) = True Then
                    Return Nothing
                Else
                    Dim dt2 = dt.Clone
                    ' This typing must stay in step with SelectListData, so callers get
                    ' identically typed tables from both methods.
                    dt2.Columns(0).DataType = GetType(Integer)
                    dt2.Columns(1).DataType = GetType(String)
                    dt2.Columns(2).DataType = GetType(Integer)
                    dt2.Columns(3).DataType = GetType(String)
                    dt2.Columns(4).DataType = GetType(String)
                    dt2.Columns(5).DataType = GetType(Integer)
                    dt2.Columns(6).DataType = GetType(String)
                    dt2.Columns(7).DataType = GetType(String)
                    dt2.Columns(8).DataType = GetType(String)
                    dt2.Columns(9).DataType = GetType(String)
                    ' Rows are imported after all ten columns are retyped.
                    For Each dr As DataRow In dt.Rows
                        dt2.ImportRow(dr)
                    Next
                    Return dt2
                End If
            End Using
        End Function

        ''' <summary>
        ''' 指定した自社情報を削除する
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

                Using dba As New dbaJisyameiKanri
                    ' Each element is cast to entityJisyameiKanri. A wrong element type throws
                    ' inside the Try, and the deletes already sent are rolled back.
                    For Each enti As entityJisyameiKanri In DeleteArray
                        dba.Delete(tran, enti)
                    Next
                End Using

                tran.Commit() '問題がなければ処理を確定

            Catch ex As Exception
                ' tran is still Nothing if the connection failed, so a rollback is tried only once
                ' a transaction exists.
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
            ' Reached only after a commit, so a True result means every delete in the list was
            ' committed together.
            Return True

        End Function


        ''' <summary>
        ''' 指定した自社情報を登録・更新する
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

                Using dba As New dbaJisyameiKanri
                    ' Inserts run first and updates second within the one transaction, so an
                    ' update here runs after this call's new rows exist.
                    For Each enti As entityJisyameiKanri In regArray
                        dba.Insert(tran, enti)
                    Next
                    For Each enti As entityJisyameiKanri In updArray
                        dba.Update(tran, enti)
                    Next
                End Using

                ' If any insert or update throws, this commit is skipped and the Catch rolls back
                ' both loops.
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
            ' True is returned only after a successful commit, and an empty pair of lists still
            ' commits and returns True.
            Return True

        End Function
        ''' <summary>
        ''' The variable starts as Nothing, so the result is exactly what SelectUserData returns for
        ''' JisyaCd, with no default entity substituted.
        ''' </summary>
        Public Function SelectUserEntity(JisyaCd As String) As entityJisyameiKanri
            Dim enti As entityJisyameiKanri = Nothing

            Using dba As New dbaJisyameiKanri
                enti = dba.SelectUserData(JisyaCd)
            End Using
            Return enti
        End Function

        ''' <summary>
        ''' Looks up by strBunrui through SelectUserData2 and passes the data-access result through
        ''' unchanged, as SelectUserEntity does.
        ''' </summary>
        Public Function SelectUserEntity2(strBunrui As String) As entityJisyameiKanri
            Dim enti As entityJisyameiKanri = Nothing

            Using dba As New dbaJisyameiKanri
                enti = dba.SelectUserData2(strBunrui)
            End Using
            Return enti
        End Function
    End Class
End Namespace
