' Provides reads and transactional writes for one kind of record by delegating to
' dbaJidousyoriKanri. Read methods open a short-lived data-access object and return either a
' copied DataTable or an entity. Write methods open their own connection, begin a ReadCommitted
' transaction, pass that transaction to every data-access call and commit only after the whole
' batch succeeds. Any exception rolls the batch back, is logged and rethrown, and the transaction
' and then the connection are disposed. The register methods apply all updates before any inserts.
Imports SytaVan.Entity
Imports SytaVan.DBA
Imports System.Data
Imports System.Data.SqlClient
Imports EvmeFen                                 'Logging用
Imports MelleRa.BR
Imports MelleRa.DBA

Namespace BR
    Public Class brJidousyoriKanri
        Inherits BaseBusinessRule

        ''' <summary>
        ''' The base class declares this hook, and this override loads no configuration of its own.
        ''' </summary>
        Protected Overrides Sub LoadConfigurator()

        End Sub

        ''' <summary>
        ''' All three filters default to empty strings and are passed unchanged, so
        ''' dbaJidousyoriKanri.SelectListData decides what an empty filter selects.
        ''' </summary>
        Public Function SelectListData(Optional strID As String = "", Optional strHinagataMeisyo As String = "", Optional strBunrui As String = "") As DataTable

            Dim dt As DataTable

            Using dba As New dbaJidousyoriKanri
                dt = dba.SelectListData(strID, strHinagataMeisyo, strBunrui)

                ' A Nothing result is passed straight through, so callers must check for it before
                ' use.
                If IsNothing(dt) = True Then
                    Return Nothing
                Else
                    '取得したデータテーブルはデータリーダーの内容であり上書きされるため
                    '独自のデータテーブルを作成し返却する
                    Dim dt2 = dt.Copy
                    ' Copy duplicates both schema and rows in one call. Returning from inside the
                    ' Using block still disposes dba, and the returned copy is separate from the
                    ' table the data-access object produced.
                    Return dt2
                End If
            End Using

        End Function

        ''' <summary>
        ''' Works the same way as SelectListData, with a fourth filter that is forwarded to
        ''' SelectListData2.
        ''' </summary>
        Public Function SelectListData2(Optional strID As String = "", Optional strHinagataMeisyo As String = "", Optional strBunrui As String = "", Optional strBiko As String = "") As DataTable

            Dim dt As DataTable

            Using dba As New dbaJidousyoriKanri
                dt = dba.SelectListData2(strID, strHinagataMeisyo, strBunrui, strBiko)

                If IsNothing(dt) = True Then
                    Return Nothing
                Else
                    '取得したデータテーブルはデータリーダーの内容であり上書きされるため
                    '独自のデータテーブルを作成し返却する
                    Dim dt2 = dt.Copy
                    Return dt2
                End If
            End Using

        End Function

        ''' <summary>
        ''' The newly created entity is discarded, so the result is whatever SelectUserData returns
        ''' for strIchi.
        ''' </summary>
        Public Function SelectUserEntity(strIchi As String) As entityJidousyoriKanri
            Dim enti As New entityJidousyoriKanri

            Using dba As New dbaJidousyoriKanri
                enti = dba.SelectUserData(strIchi)
            End Using
            Return enti
        End Function

        Public Function DeleteData(delArray As ArrayList) As Boolean

            Dim con As IDbConnection = Nothing
            Dim tran As IDbTransaction = Nothing

            Try

                ' Each write method opens its own connection with these same arguments, so batches
                ' from separate calls never share a transaction.
                con = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
                con.Open()

                '連続挿入にてデータを更新する為、トランザクションをはる
                tran = con.BeginTransaction(IsolationLevel.ReadCommitted)

                Using dba As New dbaJidousyoriKanri
                    ' Every element is cast to entityJidousyoriKanri. An element of another type
                    ' throws inside the Try, which rolls back the deletes already sent. An empty
                    ' list commits an empty transaction and still returns True.
                    For Each enti As entityJidousyoriKanri In delArray
                        dba.Delete(tran, enti)
                    Next
                End Using

                tran.Commit() '問題がなければ処理を確定

            Catch ex As Exception
                ' tran is still Nothing if opening the connection failed, so a rollback is
                ' attempted only once a transaction exists.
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
            ' This line is reached only after a commit. Failures leave through the rethrow, so the
            ' caller never receives False from this method.
            Return True

        End Function

        ''' <summary>
        ''' blnKoshin is forwarded unchanged to each Update call.
        ''' </summary>
        Public Function RegistData(regArray As ArrayList, updArray As ArrayList, Optional blnKoshin As Boolean = True) As Integer

            Dim intRealTorihikiSaki As Integer = 0
            Dim con As IDbConnection = Nothing
            Dim tran As IDbTransaction = Nothing

            Try

                con = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
                con.Open()

                '連続挿入にてデータを更新する為、トランザクションをはる
                tran = con.BeginTransaction(IsolationLevel.ReadCommitted)

                Using dba As New dbaJidousyoriKanri
                    ' All updates run before any insert in the same transaction, so rows that this
                    ' call inserts do not yet exist while the updates run.
                    For Each enti As entityJidousyoriKanri In updArray
                        dba.Update(tran, enti, blnKoshin)
                    Next
                    For Each enti As entityJidousyoriKanri In regArray
                        ' Each pass overwrites the variable, so only the last Insert's value is
                        ' returned. With three entities it is the third insert's result, and with
                        ' an empty regArray it is 0.
                        intRealTorihikiSaki = dba.Insert(tran, enti)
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

            '開発資料No.2
            Return intRealTorihikiSaki

        End Function


        ''' <summary>
        ''' Identical to RegistData, except that updates go through dba.Update3.
        ''' </summary>
        Public Function RegistData3(regArray As ArrayList, updArray As ArrayList, Optional blnKoshin As Boolean = True) As Integer

            Dim intRealTorihikiSaki As Integer = 0
            Dim con As IDbConnection = Nothing
            Dim tran As IDbTransaction = Nothing

            Try

                con = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
                con.Open()

                '連続挿入にてデータを更新する為、トランザクションをはる
                tran = con.BeginTransaction(IsolationLevel.ReadCommitted)

                Using dba As New dbaJidousyoriKanri
                    For Each enti As entityJidousyoriKanri In updArray
                        dba.Update3(tran, enti, blnKoshin)
                    Next
                    For Each enti As entityJidousyoriKanri In regArray
                        intRealTorihikiSaki = dba.Insert(tran, enti)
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

            '開発資料No.2
            Return intRealTorihikiSaki

        End Function


    End Class
End Namespace
