' Sits between callers and the dbaReMitsumoriKoji data-access object for estimate construction
' rows, and holds no state between calls. The read methods create a data-access object, fetch a
' DataTable and return a copy of it. Each write method opens its own connection and starts a
' ReadCommitted transaction. It passes that transaction to the data-access object for every item
' in the given list and commits once all calls succeed. On any exception it rolls back, logs and
' rethrows, and in every case disposes the transaction and then the connection.
Option Strict On

Imports System.Data.SqlClient
Imports EvmeFen

Namespace BR
''' <summary>
''' The base hook LoadConfigurator is overridden with an empty body, so constructing this class does
''' no setup and leaves it with no fields.
''' </summary>
Public Class brReMitsumoriKoji
    Inherits MelleRa.BR.BaseBusinessRule


#Region "Function LoadConfigurator"

    ''' <summary>
    ''' ビジネスルールコンストラクタ
    ''' </summary>
    Protected Overrides Sub LoadConfigurator()

    End Sub

#End Region

#Region "予定工事の検索処理"
    ''' <summary>
    ''' 検索処理
    ''' </summary>
    ''' <param name="strMitsumoriNo">見積番号</param>
    ''' <param name="strGyoichi">行位置</param>
    ''' <returns>DataTable</returns>
    Public Function SelectListData(Optional ByVal strMitsumoriNo As String = "", Optional ByVal strGyoichi As String = "") As DataTable
        ' Both parameters default to empty strings and are passed to the data-access query
        ' unchanged, so that query decides how blank values filter the rows.
        Using _Dba As New DBA.dbaReMitsumoriKoji()
            Dim tmpDt As DataTable
            Dim dt As DataTable
            tmpDt = _Dba.SelectListData(strMitsumoriNo, strGyoichi)
            ' A Nothing result from the data layer is passed straight back, so callers must check
            ' for Nothing as well as for an empty table.
            If IsNothing(tmpDt) Then
                Return Nothing
            Else
                ' Clone copies only the schema, and ImportRow then copies each row with its values
                ' and row state. For example, three rows in tmpDt become three rows in a new table
                ' that is separate from the one the data-access object built.
                dt = tmpDt.Clone
                For Each dr As DataRow In tmpDt.Rows
                    dt.ImportRow(dr)
                Next
            End If
            ' The Using block disposes the data-access object as this return leaves it, while the
            ' copied table stays usable by the caller.
            Return dt
        End Using
    End Function

#End Region

#Region "ユーザーコード一括検索処理"
    ''' <summary>
    ''' ユーザーコード一括検索処理
    ''' </summary>
    ''' <param name="strMitsumoriNo">見積番号</param>
    ''' <param name="strGyoichi">行位置</param>
    ''' <param name="strMeisaiCode">明細コード</param>
    ''' <returns>entityMitsumoriKoji</returns>
    Public Function SelectUserEntity(ByVal strMitsumoriNo As String, ByVal strGyoichi As String, ByVal strMeisaiCode As String) As Entity.entityMitsumoriKoji
        ' The new entity is replaced by whatever SelectUserData returns, so the result is exactly
        ' the data layer's value, including Nothing if that is what it returns.
        Dim retEntity As New Entity.entityMitsumoriKoji
        Using _Dba As New DBA.dbaReMitsumoriKoji()
            retEntity = _Dba.SelectUserData(strMitsumoriNo, strGyoichi, strMeisaiCode)
        End Using
        Return retEntity
    End Function
#End Region


#Region " 削除処理 "
    ''' <summary>
    ''' 削除処理
    ''' </summary>
    ''' <param name="delArray">arraylist</param>
    ''' <returns>Boolean</returns>
    Public Function DeleteData(ByVal delArray As ArrayList) As Boolean
        ' Both start as Nothing so that the Catch and Finally blocks can tell how far setup got
        ' before a failure.
        Dim conn As IDbConnection = Nothing
        Dim tran As IDbTransaction = Nothing
        Try
            '接続及びトランザクションオブジェクトの生成
            conn = MelleRa.DBA.Helper.GetConnection("1", "大手門", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            conn.Open()
            ' Every Delete call below runs in this one transaction, so the deletions for the whole
            ' list are applied together or not at all.
            tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using _Dba As New DBA.dbaReMitsumoriKoji()
                ' Each ArrayList element is cast to entityMitsumoriKoji. An element of another
                ' type raises InvalidCastException, which rolls back the items already deleted. An
                ' empty list commits an empty transaction and returns True.
                For Each _Item As Entity.entityMitsumoriKoji In delArray
                    _Dba.Delete(tran, _Item)
                Next
            End Using
            '処理がすべて成功した時点でコミット
            tran.Commit()
        Catch ex As Exception
            '例外が発生したのでロールバック
            If Not IsNothing(tran) Then
                ' Rollback runs only when BeginTransaction succeeded. If GetConnection or Open
                ' failed, tran is still Nothing, and the exception is only logged and rethrown.
                tran.Rollback()
            End If
            'log出力
            Logging.Error(ex)
            'catchした例外をスロー
            Throw
        Finally
            ' Disposal runs on the success path and the failure path alike, with the transaction
            ' disposed before the connection it belongs to.
            If Not IsNothing(tran) Then
                tran.Dispose()
            End If
            If Not IsNothing(conn) Then
                conn.Dispose()
            End If
        End Try
        ' This line is reached only after the commit, so the result is always True. Failures leave
        ' through the rethrown exception, never as False.
        Return True
    End Function

    ''' <summary>
    ''' 削除処理(条件：見積番号、行位置、明細Ｃ、個数)
    ''' </summary>
    ''' <param name="delArray">arraylist</param>
    ''' <returns>Boolean</returns>
    Public Function DeleteData2(ByVal delArray As ArrayList) As Boolean
        ' Follows the same connection, transaction and rollback steps as DeleteData. Only the
        ' per-item call differs: Delete2, whose summary lists estimate number, line position,
        ' detail code and count as its conditions.
        Dim conn As IDbConnection = Nothing
        Dim tran As IDbTransaction = Nothing
        Try
            '接続及びトランザクションオブジェクトの生成
            conn = MelleRa.DBA.Helper.GetConnection("1", "大手門", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            conn.Open()
            tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using _Dba As New DBA.dbaReMitsumoriKoji()
                For Each _Item As Entity.entityMitsumoriKoji In delArray
                    _Dba.Delete2(tran, _Item)
                Next
            End Using
            '処理がすべて成功した時点でコミット
            tran.Commit()
        Catch ex As Exception
            '例外が発生したのでロールバック
            If Not IsNothing(tran) Then
                tran.Rollback()
            End If
            'log出力
            Logging.Error(ex)
            'catchした例外をスロー
            Throw
        Finally
            If Not IsNothing(tran) Then
                tran.Dispose()
            End If
            If Not IsNothing(conn) Then
                conn.Dispose()
            End If
        End Try
        Return True
    End Function

    ''' <summary>
    ''' 削除処理(条件：見積番号、行位置)
    ''' </summary>
    ''' <param name="delArray">arraylist</param>
    ''' <returns>Boolean</returns>
    Public Function DeleteData3(ByVal delArray As ArrayList) As Boolean
        ' Follows the same steps as DeleteData but calls Delete3, whose summary lists only
        ' estimate number and line position as its conditions.
        Dim conn As IDbConnection = Nothing
        Dim tran As IDbTransaction = Nothing
        Try
            '接続及びトランザクションオブジェクトの生成
            conn = MelleRa.DBA.Helper.GetConnection("1", "大手門", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            conn.Open()
            tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using _Dba As New DBA.dbaReMitsumoriKoji()
                For Each _Item As Entity.entityMitsumoriKoji In delArray
                    _Dba.Delete3(tran, _Item)
                Next
            End Using
            '処理がすべて成功した時点でコミット
            tran.Commit()
        Catch ex As Exception
            '例外が発生したのでロールバック
            If Not IsNothing(tran) Then
                tran.Rollback()
            End If
            'log出力
            Logging.Error(ex)
            'catchした例外をスロー
            Throw
        Finally
            If Not IsNothing(tran) Then
                tran.Dispose()
            End If
            If Not IsNothing(conn) Then
                conn.Dispose()
            End If
        End Try
        Return True
    End Function

#End Region


#Region "新規登録処理"
    ''' <summary>
    ''' 登録処理
    ''' </summary>
    ''' <param name="regArray">登録データArrayList</param>
    ''' <param name="updArray">更新データArrayList</param>
    ''' <returns>Boolean</returns>
    Public Function RegistData(ByVal regArray As ArrayList, ByVal updArray As ArrayList, ByVal upKosu As Boolean) As Boolean
        ' updArray and regArray share one transaction, so a failing insert also undoes the updates
        ' already applied in this call.
        Dim conn As IDbConnection = Nothing
        Dim tran As IDbTransaction = Nothing
        Try
            '接続及びトランザクションオブジェクトの生成
            conn = MelleRa.DBA.Helper.GetConnection("1", "大手門", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            conn.Open()
            tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)
            'インスタンス生成
            Using _Dba As New DBA.dbaReMitsumoriKoji

                '更新処理
                For Each _Item As Entity.entityMitsumoriKoji In updArray
                    ' upKosu is passed unchanged to Update for every item, and its effect is
                    ' decided inside the data-access Update.
                    _Dba.Update(tran, _Item, upKosu)
                Next

                '新規処理
                For Each _Item As Entity.entityMitsumoriKoji In regArray
                    ' Inserts run only after every update has succeeded, so new rows are never
                    ' written while an update is still pending.
                    _Dba.Insert(tran, _Item)
                Next
            End Using
            '処理がすべて成功した時点でコミット
            tran.Commit()
        Catch ex As Exception
            '例外が発生したのでロールバック
            If Not IsNothing(tran) Then
                tran.Rollback()
            End If
            'log出力
            Logging.Error(ex)
            'catchした例外をスロー
            Throw
        Finally
            If Not IsNothing(tran) Then
                tran.Dispose()
            End If
            If Not IsNothing(conn) Then
                conn.Dispose()
            End If
        End Try
        Return True
    End Function

    ''' <summary>
    ''' 登録処理(条件：見積番号、行位置)
    ''' </summary>
    ''' <param name="updArray">更新データArrayList</param>
    ''' <returns>Boolean</returns>
    Public Function RegistData2(ByVal updArray As ArrayList) As Boolean
        ' Uses the same transaction steps as RegistData but performs only Update2 calls and no
        ' inserts. Its summary lists estimate number and line position as the conditions.
        Dim conn As IDbConnection = Nothing
        Dim tran As IDbTransaction = Nothing
        Try
            '接続及びトランザクションオブジェクトの生成
            conn = MelleRa.DBA.Helper.GetConnection("1", "大手門", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            conn.Open()
            tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)
            'インスタンス生成
            Using _Dba As New DBA.dbaReMitsumoriKoji

                '更新処理
                For Each _Item As Entity.entityMitsumoriKoji In updArray
                    _Dba.Update2(tran, _Item)
                Next

            End Using
            '処理がすべて成功した時点でコミット
            tran.Commit()
        Catch ex As Exception
            '例外が発生したのでロールバック
            If Not IsNothing(tran) Then
                tran.Rollback()
            End If
            'log出力
            Logging.Error(ex)
            'catchした例外をスロー
            Throw
        Finally
            If Not IsNothing(tran) Then
                tran.Dispose()
            End If
            If Not IsNothing(conn) Then
                conn.Dispose()
            End If
        End Try
        Return True
    End Function

    ''' <summary>
    ''' 登録処理(条件：見積番号、行位置、明細Ｃ、項目Ｃ)
    ''' </summary>
    ''' <param name="updArray">更新データArrayList</param>
    ''' <returns>Boolean</returns>
    Public Function RegistData3(ByVal updArray As ArrayList) As Boolean
        ' Uses the same transaction steps with Update3 only. Its summary lists estimate number,
        ' line position, detail code and item code as the conditions.
        Dim conn As IDbConnection = Nothing
        Dim tran As IDbTransaction = Nothing
        Try
            '接続及びトランザクションオブジェクトの生成
            conn = MelleRa.DBA.Helper.GetConnection("1", "大手門", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            conn.Open()
            tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)
            'インスタンス生成
            Using _Dba As New DBA.dbaReMitsumoriKoji

                '更新処理
                For Each _Item As Entity.entityMitsumoriKoji In updArray
                    _Dba.Update3(tran, _Item)
                Next

            End Using
            '処理がすべて成功した時点でコミット
            tran.Commit()
        Catch ex As Exception
            '例外が発生したのでロールバック
            If Not IsNothing(tran) Then
                tran.Rollback()
            End If
            'log出力
            Logging.Error(ex)
            'catchした例外をスロー
            Throw
        Finally
            If Not IsNothing(tran) Then
                tran.Dispose()
            End If
            If Not IsNothing(conn) Then
                conn.Dispose()
            End If
        End Try
        Return True
    End Function
#End Region

#Region "予定工事の検索処理"
    ''' <summary>
    ''' 検索処理
    ''' </summary>
    ''' <param name="strMitsumoriNo">見積番号</param>
    ''' <param name="strGyoichi">行位置</param>
    ''' <returns>DataTable</returns>
    Public Function SelectListData2(Optional ByVal strMitsumoriNo As String = "", Optional ByVal strGyoichi As String = "") As DataTable
        ' Mirrors SelectListData but queries SelectListData2, with the same empty-string defaults,
        ' the same Nothing pass-through and the same schema-then-rows copy.
        Using _Dba As New DBA.dbaReMitsumoriKoji()
            Dim tmpDt As DataTable
            Dim dt As DataTable
            tmpDt = _Dba.SelectListData2(strMitsumoriNo, strGyoichi)
            If IsNothing(tmpDt) Then
                Return Nothing
            Else
                dt = tmpDt.Clone
                For Each dr As DataRow In tmpDt.Rows
                    dt.ImportRow(dr)
                Next
            End If
            Return dt
        End Using
    End Function

#End Region

#Region "データコピー処理"
    ''' <summary>
    ''' データコピー処理
    ''' </summary>
    ''' <param name="strSMitsumoriNo">見積番号(コピー元)</param>
    ''' <param name="strDMitsumoriNo">見積番号(コピー先)</param>
    ''' <param name="strMachine">処理端末</param>
    ''' <returns>Boolean</returns>
    Public Function CopyData(ByVal strSMitsumoriNo As String, ByVal strDMitsumoriNo As String, ByVal strMachine As String) As Boolean
        ' Makes a single data-access call inside its own transaction, so the copy from
        ' strSMitsumoriNo to strDMitsumoriNo is either committed as a whole or rolled back.
        ' strMachine is passed through unchanged.
        Dim conn As IDbConnection = Nothing
        Dim tran As IDbTransaction = Nothing
        Try
            '接続及びトランザクションオブジェクトの生成
            conn = MelleRa.DBA.Helper.GetConnection("1", "大手門", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            conn.Open()
            tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)
            'インスタンス生成
            Using _Dba As New DBA.dbaReMitsumoriKoji

                'コピー処理
                _Dba.CopyData(tran, strSMitsumoriNo, strDMitsumoriNo, strMachine)
            End Using
            '処理がすべて成功した時点でコミット
            tran.Commit()
        Catch ex As Exception
            '例外が発生したのでロールバック
            If Not IsNothing(tran) Then
                ' A failure anywhere in the copy undoes every change it made under this
                ' transaction before the exception is logged and rethrown.
                tran.Rollback()
            End If
            'log出力
            Logging.Error(ex)
            'catchした例外をスロー
            Throw
        Finally
            If Not IsNothing(tran) Then
                tran.Dispose()
            End If
            If Not IsNothing(conn) Then
                conn.Dispose()
            End If
        End Try
        ' As in the other write methods, True comes back only after the commit, and a failed copy
        ' surfaces as the rethrown exception.
        Return True
    End Function
#End Region

End Class
End Namespace
