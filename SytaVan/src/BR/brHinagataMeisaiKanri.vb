' Reads and writes rows through dbaHinagataMeisaiKanri. It returns list data filtered by up to
' three optional values as a DataTable copy, fetches one entity by row number, and applies delete
' and insert/update batches of entityHinagataMeisaiKanri items. Each write method opens a SQL
' Server connection, runs under one ReadCommitted transaction, and commits only after the whole
' batch. On failure it rolls back, logs and rethrows. RegistData returns the result of its last
' Insert instead of a Boolean.
Imports System.Data.SqlClient
Imports EvmeFen

Namespace BR

    Public Class brHinagataMeisaiKanri
        Inherits MelleRa.BR.BaseBusinessRule

        ''' <summary>
        '''  ロード
        ''' </summary>
        Protected Overrides Sub LoadConfigurator()

        End Sub


#Region "SQL"
        ''' <summary>
        ''' 型枠明細管理ファイルListデータ取得
        ''' </summary>
        Public Function SelectListData(Optional strGyoNo As String = "",
                                       Optional strHinagataMeisyo As String = "",
                                       Optional strBunrui As String = "") As DataTable

            Using dba As New DBA.dbaHinagataMeisaiKanri()
                ' All three filters default to empty strings and are passed to the dba unchanged.
                Dim wkResult As DataTable = dba.SelectListData(strGyoNo, strHinagataMeisyo, strBunrui)

                If IsNothing(wkResult) Then Return Nothing

                ' The schema is cloned and the rows imported one by one, giving the caller a table
                ' that is separate from the dba's.
                Dim result As DataTable = wkResult.Clone()

                For Each row As DataRow In wkResult.Rows
                    result.ImportRow(row)
                Next

                Return result
            End Using
        End Function

        ''' <summary>
        ''' Entity取得  'INSERT時、前行のデータをコピーして行を作成
        ''' </summary>
        Public Function SelectUserEntity(strGyoNo As String) As Entity.entityHinagataMeisaiKanri
            Dim result As Entity.entityHinagataMeisaiKanri = New Entity.entityHinagataMeisaiKanri()

            Using dba As New DBA.dbaHinagataMeisaiKanri()
                ' The caller receives exactly what SelectUserData returns for this row number.
                result = dba.SelectUserData(strGyoNo)
            End Using

            Return result
        End Function

        ''' <summary>
        ''' 型枠明細管理ファイル削除
        ''' </summary>
        Public Function DeleteData(delArray As ArrayList) As Boolean

            Dim conn As IDbConnection = Nothing
            Dim Tran As IDbTransaction = Nothing
            Try
                conn = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)

                conn.Open()

                Tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)

                Using dba As New DBA.dbaHinagataMeisaiKanri
                    For Each info As Entity.entityHinagataMeisaiKanri In delArray
                        ' One transaction covers every delete, so a failure on any item leaves all
                        ' rows in place.
                        dba.Delete(Tran, info)
                    Next
                End Using

                Tran.Commit()

            Catch ex As Exception
                If Not IsNothing(Tran) Then
                    Tran.Rollback()
                End If
                Logging.Error(ex)
                Throw
            Finally
                If Not IsNothing(Tran) Then
                    Tran.Dispose()
                End If

                If Not IsNothing(conn) Then
                    conn.Dispose()
                End If
            End Try

            Return True

        End Function

        ''' <summary>
        ''' 型枠明細管理ファイルデータを登録・更新するメソッド
        ''' </summary>
        Public Function RegistData(regArray As ArrayList _
                                   , updArray As ArrayList _
                                   , Optional blnKoshin As Boolean = True _
                                   ) As Integer

            ' Holds the value from the latest Insert call and stays 0 when regArray is empty.
            Dim intResult As Integer = 0

            Dim conn As IDbConnection = Nothing
            Dim Tran As IDbTransaction = Nothing
            Try
                conn = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)

                conn.Open()

                Tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)

                Using dba As New DBA.dbaHinagataMeisaiKanri
                    For Each info As Entity.entityHinagataMeisaiKanri In updArray
                        ' Updates run before inserts, and each update receives blnKoshin, which is
                        ' True when the caller omits it.
                        dba.Update(Tran, info, blnKoshin)
                    Next
                    For Each info As Entity.entityHinagataMeisaiKanri In regArray
                        ' Each iteration overwrites intResult, so with three new items the method
                        ' returns what the third Insert returned.
                        intResult = dba.Insert(Tran, info)
                    Next
                End Using

                Tran.Commit()

            Catch ex As Exception
                ' After a rollback the exception is rethrown, so intResult is never returned for a
                ' failed batch.
                If Not IsNothing(Tran) Then
                    Tran.Rollback()
                End If
                Logging.Error(ex)
                Throw
            Finally
                If Not IsNothing(Tran) Then
                    Tran.Dispose()
                End If

                If Not IsNothing(conn) Then
                    conn.Dispose()
                End If
            End Try

            ' Reached only after Commit has succeeded.
            Return intResult

        End Function
#End Region

    End Class
End Namespace
