' Reads and writes rows through dbaMitsumoriShiyoFile. The read methods use a short-lived dba
' object and return a result that no longer depends on it. Each write method opens its own
' connection and starts one ReadCommitted transaction. It passes that transaction to every dba
' call in its loop and commits only after the loop ends. An exception rolls back the whole batch,
' is logged and rethrown, and the Finally block disposes the transaction and the connection.
Imports SytaVan.DBA
Imports MelleRa.DBA
Imports SytaVan.Entity
Imports EvmeFen

Namespace BR
Public Class brMitsumoriShiyoFile
    Inherits MelleRa.BR.BaseBusinessRule

#Region " データ取得 "

    Protected Overrides Sub LoadConfigurator()
    End Sub

    ''' <summary>
    ''' Returns Nothing when the dba layer gives no table. Otherwise the rows are moved into a new
    ''' table, so the caller keeps the data after the Using block disposes the dba object. Both
    ''' filters default to empty strings and are passed on unchanged.
    ''' </summary>
    Public Function SelectListData(Optional ByVal strMeisaiTsunagiKbn As String = "" _
                                  , Optional ByVal strGyoNo As String = "") As DataTable

        Using db As New dbaMitsumoriShiyoFile
            Dim dt As DataTable = db.SelectListData(strMeisaiTsunagiKbn, strGyoNo)

            If IsNothing(dt) Then
                Return Nothing
            End If

            'クローンを生成
            Dim dtClone As DataTable = dt.Clone
            'データをコピー
            For Each dr As DataRow In dt.Rows
                ' Clone copied only the schema, so ImportRow brings each row over with its values
                ' and row state. A source with zero rows yields an empty table that has the same
                ' columns.
                dtClone.ImportRow(dr)
            Next

            Return dtClone

        End Using

    End Function

#End Region

#Region "ユーザー検索時データ取得 "

    '************************************************************************************************
    '* 処理概要     : 見積書ファイルのデータを取得する
    '* 引数         : String      - (I) 明細つなぎ区分
    '*              : String      - (I) 行No
    '* 返り値       : entityMitsumoriShiyoFile
    '************************************************************************************************
    Public Function SelectUserEntity(ByVal strMeisaiTsunagiKbn As String _
                                , ByVal strGyoNo As String) As entityMitsumoriShiyoFile
        Dim entity As New entityMitsumoriShiyoFile
        Using db As New dbaMitsumoriShiyoFile
            ' The dba result replaces the entity created above and is returned as it is. The
            ' caller therefore receives exactly what SelectUserData gives back, including Nothing.
            entity = db.SelectUserData(strMeisaiTsunagiKbn, strGyoNo)
        End Using

        Return entity
    End Function

#End Region

#Region " データ削除 "

    ''' <summary>
    ''' Every entity in delArray is deleted inside one transaction, so all deletions are committed
    ''' or none are. An empty list still opens a connection and commits an empty transaction.
    ''' Success returns True and failure rethrows, so False is never returned.
    ''' </summary>
    Public Function DeleteData(ByVal delArray As ArrayList) As Boolean

        Dim cn As IDbConnection = Nothing
        Dim tx As IDbTransaction = Nothing

        Try
            ' Every method in this class uses the same connection arguments, so they all work
            ' against one target. If this call or Open throws, tx is still Nothing, and the Catch
            ' block skips the rollback.
            cn = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
            cn.Open()
            tx = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using TranDB As New dbaMitsumoriShiyoFile
                For Each entity As entityMitsumoriShiyoFile In delArray
                    TranDB.Delete(tx, entity)
                Next

            End Using


            'コミット
            tx.Commit()

        Catch ex As Exception
            If IsNothing(tx) = False Then
                tx.Rollback()
            End If

            Logging.Error(ex)
            ' Throw without an argument rethrows after logging and keeps the original stack trace
            ' for the caller.
            Throw

        Finally
            If IsNothing(tx) = False Then
                tx.Dispose()
            End If

            If IsNothing(cn) = False Then
                cn.Dispose()
            End If
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Uses the same transaction pattern as DeleteData, but each entity goes through Delete2
    ''' instead of Delete.
    ''' </summary>
    Public Function DeleteData2(ByVal delArray As ArrayList) As Boolean

        Dim cn As IDbConnection = Nothing
        Dim tx As IDbTransaction = Nothing

        Try
            cn = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
            cn.Open()
            tx = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using TranDB As New dbaMitsumoriShiyoFile
                For Each entity As entityMitsumoriShiyoFile In delArray
                    TranDB.Delete2(tx, entity)
                Next

            End Using


            'コミット
            tx.Commit()

        Catch ex As Exception
            If IsNothing(tx) = False Then
                tx.Rollback()
            End If

            Logging.Error(ex)
            Throw

        Finally
            If IsNothing(tx) = False Then
                tx.Dispose()
            End If

            If IsNothing(cn) = False Then
                cn.Dispose()
            End If
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Deletes by a key pair in a single Delete3 call instead of by a list of entities, still in a
    ''' transaction that either commits or rolls back.
    ''' </summary>
    Public Function DeleteData3(ByVal strMeisaiTsunagiKbn As String _
                              , ByVal decGyoichi As Decimal _
                               ) As Boolean

        Dim cn As IDbConnection = Nothing
        Dim tx As IDbTransaction = Nothing

        Try
            cn = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
            cn.Open()
            tx = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using TranDB As New dbaMitsumoriShiyoFile
                TranDB.Delete3(tx, strMeisaiTsunagiKbn, decGyoichi)
            End Using


            'コミット
            tx.Commit()

        Catch ex As Exception
            If IsNothing(tx) = False Then
                tx.Rollback()
            End If

            Logging.Error(ex)
            Throw

        Finally
            If IsNothing(tx) = False Then
                tx.Dispose()
            End If

            If IsNothing(cn) = False Then
                cn.Dispose()
            End If
        End Try

        Return True

    End Function

#End Region

#Region " データ登録・更新 "

    ''' <summary>
    ''' Every update in updArray runs before any insert in regArray, all on one transaction. A
    ''' failure on any row undoes the rows this call already wrote. Either list may be empty.
    ''' </summary>
    Public Function RegistData(ByVal regArray As ArrayList, ByVal updArray As ArrayList) As Boolean

        Dim cn As IDbConnection = Nothing
        Dim tx As IDbTransaction = Nothing

        Try
            cn = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
            cn.Open()
            tx = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using TranDB As New dbaMitsumoriShiyoFile
                For Each entity As entityMitsumoriShiyoFile In updArray
                    TranDB.Update(tx, entity)
                Next

                For Each entity As entityMitsumoriShiyoFile In regArray
                    TranDB.Insert(tx, entity)
                Next
            End Using

            'コミット
            tx.Commit()

        Catch ex As Exception
            If IsNothing(tx) = False Then
                tx.Rollback()
            End If

            Logging.Error(ex)
            Throw

        Finally
            If IsNothing(tx) = False Then
                tx.Dispose()
            End If

            If IsNothing(cn) = False Then
                cn.Dispose()
            End If
        End Try

        Return True

    End Function


#End Region


End Class
End Namespace
