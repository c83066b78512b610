' Lists, fetches and writes records through dbaJidousyoriMeisaiFile. The list read rebuilds the
' returned table row by row into a schema clone, and the single-record read returns the
' data-access result as it is. Each write method opens its own connection and runs the whole batch
' in one ReadCommitted transaction, committing at the end. On any exception it rolls back, logs
' and rethrows. The two delete methods differ only in which data-access delete they call.
Imports SytaVan.Entity
Imports SytaVan.DBA
Imports System.Data
Imports System.Data.SqlClient
Imports EvmeFen                                 'Logging用
Imports MelleRa.BR
Imports MelleRa.DBA

Namespace BR
    Public Class brJidousyoriMeisaiFile
        Inherits BaseBusinessRule

        ''' <summary>
        ''' The base class declares this hook, and this override adds no configuration.
        ''' </summary>
        Protected Overrides Sub LoadConfigurator()

        End Sub

        ''' <summary>
        ''' Both filters default to empty strings and are passed unchanged to the data-access query.
        ''' </summary>
        Public Function SelectListData(Optional strMeisaiTsunagiKbn As String = "", Optional strGyoNo As String = "") As DataTable

            Dim dt As DataTable

            Using dba As New dbaJidousyoriMeisaiFile
                dt = dba.SelectListData(strMeisaiTsunagiKbn, strGyoNo)

                ' A Nothing result is returned as is, with no empty table substituted.
                If IsNothing(dt) = True Then
                    Return Nothing
                Else
                    '取得したデータテーブルはデータリーダーの内容であり上書きされるため
                    '独自のデータテーブルを作成し返却する
                    Dim dt2 = dt.Clone
                    ' Clone copies only the schema. ImportRow then adds each row with its values
                    ' and row state, so the result holds the same data as the source in a table
                    ' the caller owns.
                    For Each dr As DataRow In dt.Rows
                        dt2.ImportRow(dr)
                    Next
                    Return dt2
                End If
            End Using

        End Function

        ''' <summary>
        ''' The record is identified by both arguments together, and the pre-built entity is
        ''' replaced by the data-access result.
        ''' </summary>
        Public Function SelectUserEntity(strMeisaiTsunagiKbn As String, strGyoNo As String) As entityJidousyoriMeisaiFile
            Dim enti As New entityJidousyoriMeisaiFile

            Using dba As New dbaJidousyoriMeisaiFile
                enti = dba.SelectUserData(strMeisaiTsunagiKbn, strGyoNo)
            End Using
            Return enti
        End Function

        Public Function DeleteData(delArray As ArrayList) As Boolean

            Dim con As IDbConnection = Nothing
            Dim tran As IDbTransaction = Nothing

            Try

                con = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
                con.Open()

                '連続挿入にてデータを更新する為、トランザクションをはる
                tran = con.BeginTransaction(IsolationLevel.ReadCommitted)

                Using dba As New dbaJidousyoriMeisaiFile
                    ' Each element is cast to entityJidousyoriMeisaiFile. A wrong element type
                    ' throws inside the Try and rolls back the deletes already sent. An empty list
                    ' commits nothing and returns True.
                    For Each enti As entityJidousyoriMeisaiFile In delArray
                        dba.Delete(tran, enti)
                    Next
                End Using

                tran.Commit() '問題がなければ処理を確定

            Catch ex As Exception
                ' tran is Nothing when the connection failed to open, so a rollback is attempted
                ' only once a transaction was begun.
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
        ''' Uses the same transaction handling as DeleteData, but each entity goes to dba.Delete2
        ''' instead of dba.Delete.
        ''' </summary>
        Public Function DeleteData2(delArray As ArrayList) As Boolean

            Dim con As IDbConnection = Nothing
            Dim tran As IDbTransaction = Nothing

            Try

                con = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
                con.Open()

                '連続挿入にてデータを更新する為、トランザクションをはる
                tran = con.BeginTransaction(IsolationLevel.ReadCommitted)

                Using dba As New dbaJidousyoriMeisaiFile
                    For Each enti As entityJidousyoriMeisaiFile In delArray
                        dba.Delete2(tran, enti)
                    Next
                End Using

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
            Return True

        End Function


        ''' <summary>
        ''' Returns True after the commit, and any failure reaches the caller as the rethrown
        ''' exception.
        ''' </summary>
        Public Function RegistData(regArray As ArrayList, updArray As ArrayList) As Boolean

            Dim con As IDbConnection = Nothing
            Dim tran As IDbTransaction = Nothing

            Try

                con = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
                con.Open()

                '連続挿入にてデータを更新する為、トランザクションをはる
                tran = con.BeginTransaction(IsolationLevel.ReadCommitted)

                Using dba As New dbaJidousyoriMeisaiFile
                    ' Updates run before inserts, so the entities in regArray are not yet stored
                    ' while the updates execute.
                    For Each enti As entityJidousyoriMeisaiFile In updArray
                        dba.Update(tran, enti)
                    Next
                    For Each enti As entityJidousyoriMeisaiFile In regArray
                        ' The value returned by Insert is not used here, unlike in
                        ' brJidousyoriKanri.RegistData.
                        dba.Insert(tran, enti)
                    Next
                End Using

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
            Return True

        End Function

    End Class
End Namespace
