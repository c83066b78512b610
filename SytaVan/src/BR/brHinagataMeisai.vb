' Reads and writes rows through dbaHinagataMeisai. It returns list data filtered by two optional
' keys as a DataTable copy, fetches one entity by both keys, and applies delete, insert and update
' batches of entityHinagataMeisai items. Each write method opens a SQL Server connection and runs
' its whole batch under one ReadCommitted transaction. It commits only after the last item and
' otherwise rolls back, logs and rethrows. The two delete methods differ only in which dba delete
' they call, and RegistData applies updates before inserts.
Imports System.Data.SqlClient
Imports EvmeFen

Namespace BR

    ''' <summary>
    ''' LoadConfigurator is overridden with an empty body, so this rule loads no configuration.
    ''' </summary>
    Public Class brHinagataMeisai
        Inherits MelleRa.BR.BaseBusinessRule

        ''' <summary>
        '''  ロード
        ''' </summary>
        Protected Overrides Sub LoadConfigurator()

        End Sub


#Region "SQL"
        ''' <summary>
        ''' 型枠明細ファイルListデータ取得
        ''' </summary>
        Public Function SelectListData(Optional strMeisaiTsunagiKbn As String = "",
                                       Optional strGyoNo As String = "") As DataTable

            Using dba As New DBA.dbaHinagataMeisai()
                ' Both filters default to empty strings and are passed to the dba as they are.
                Dim wkResult As DataTable = dba.SelectListData(strMeisaiTsunagiKbn, strGyoNo)

                If IsNothing(wkResult) Then Return Nothing

                ' Clone copies the schema only, and the loop copies every row, so the caller can
                ' change the result without touching the dba's table.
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
        Public Function SelectUserEntity(strMeisaiTsunagiKbn As String,
                                         strGyoNo As String) As Entity.entityHinagataMeisai
            Dim result As Entity.entityHinagataMeisai = New Entity.entityHinagataMeisai()

            Using dba As New DBA.dbaHinagataMeisai()
                ' The caller receives exactly what SelectUserData returns for this pair of keys.
                result = dba.SelectUserData(strMeisaiTsunagiKbn, strGyoNo)
            End Using

            Return result
        End Function

        ''' <summary>
        ''' 型枠明細ファイルデータを削除するメソッド
        ''' </summary>
        Public Function DeleteData(delArray As ArrayList _
                                   ) As Boolean

            ' Both start as Nothing so Catch and Finally can test whether they were ever created.
            Dim conn As IDbConnection = Nothing
            Dim Tran As IDbTransaction = Nothing
            Try
                conn = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)

                conn.Open()

                Tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)

                Using dba As New DBA.dbaHinagataMeisai
                    ' Every delete shares one transaction. An element of another type, or a
                    ' Nothing list, throws inside Try and leaves nothing committed.
                    For Each info As Entity.entityHinagataMeisai In delArray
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
        ''' 型枠明細ファイル削除
        ''' </summary>
        Public Function DeleteData2(delArray As ArrayList _
                                   ) As Boolean

            Dim conn As IDbConnection = Nothing
            Dim Tran As IDbTransaction = Nothing
            Try
                conn = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)

                conn.Open()

                Tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)

                Using dba As New DBA.dbaHinagataMeisai
                    ' Identical to DeleteData except that each item goes to Delete2 instead of
                    ' Delete.
                    For Each info As Entity.entityHinagataMeisai In delArray
                        dba.Delete2(Tran, info)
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
        ''' 型枠明細ファイルデータを登録・更新するメソッド
        ''' </summary>
        Public Function RegistData(regArray As ArrayList _
                                   , updArray As ArrayList _
                                   ) As Boolean
            Dim conn As IDbConnection = Nothing
            Dim Tran As IDbTransaction = Nothing
            Try
                conn = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)

                conn.Open()

                Tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)

                Using dba As New DBA.dbaHinagataMeisai
                    ' Unlike the Kosyu rules, updates run before inserts here. Both loops share
                    ' the transaction, so a failed insert also undoes the updates already applied.
                    For Each info As Entity.entityHinagataMeisai In updArray
                        dba.Update(Tran, info)
                    Next
                    For Each info As Entity.entityHinagataMeisai In regArray
                        dba.Insert(Tran, info)
                    Next
                End Using

                Tran.Commit()

            Catch ex As Exception
                ' A rollback is attempted only when BeginTransaction succeeded, which is when Tran
                ' is set.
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
            Return True

        End Function
#End Region

    End Class
End Namespace
