' Reads and writes rows through dbaHinagataKosyuKanriFile. It returns list data as DataTable
' copies separate from the dba's table, fetches a single entity, and applies insert, update and
' delete batches of entityHinagataKosyuKanriFile items. Each write method opens a SQL Server
' connection and runs the whole batch under one ReadCommitted transaction, committing at the end.
' On any exception it rolls back, logs and rethrows, so it returns True or throws. RegistData also
' passes a caller-chosen flag to every update.
Imports System.Data.SqlClient
Imports EvmeFen

Namespace BR

    ''' <summary>
    ''' LoadConfigurator is an empty override, so nothing is configured when this rule loads.
    ''' </summary>
    Public Class brHinagataKosyuKanriFile
        Inherits MelleRa.BR.BaseBusinessRule

        ''' <summary>
        '''  ロード
        ''' </summary>
        Protected Overrides Sub LoadConfigurator()

        End Sub

#Region "SQL"

        ''' <summary>
        ''' 型枠工種管理ファイルListデータ取得
        ''' </summary>
        Public Function SelectListData() As DataTable

            Using dba As New DBA.dbaHinagataKosyuKanriFile()
                Dim wkResult As DataTable = dba.SelectListData

                If IsNothing(wkResult) Then Return Nothing

                ' The schema is cloned and each row imported, so the returned table does not share
                ' rows with the dba's table.
                Dim result As DataTable = wkResult.Clone()

                For Each row As DataRow In wkResult.Rows
                    result.ImportRow(row)
                Next

                Return result
            End Using
        End Function

        ''' <summary>
        ''' 型枠工種管理ファイルListデータ取得
        ''' </summary>
        Public Function SelectListData2(ByVal strMeisaiTsunagiKubun As String, Optional strMeisyo As String = "") As DataTable

            Using dba As New DBA.dbaHinagataKosyuKanriFile()
                ' strMeisyo is an empty string when the caller omits it, and it is passed to the
                ' dba unchanged.
                Dim wkResult As DataTable = dba.SelectListData2(strMeisaiTsunagiKubun, strMeisyo)

                If IsNothing(wkResult) Then Return Nothing

                Dim result As DataTable = wkResult.Clone()

                ' All five columns are set to String before any row is imported, since DataType
                ' cannot change once rows exist. The dba result needs at least five columns in
                ' this order.
                result.Columns(0).DataType = GetType(String)  '名称区分
                result.Columns(1).DataType = GetType(String)  '名称区分２
                result.Columns(2).DataType = GetType(String)  '項目名称
                result.Columns(3).DataType = GetType(String)  '丸数項目
                result.Columns(4).DataType = GetType(String)  '丸Ｈ項目

                For Each row As DataRow In wkResult.Rows
                    result.ImportRow(row)
                Next

                Return result
            End Using
        End Function

        ''' <summary>
        ''' Entity取得
        ''' </summary>
        Public Function SelectUserEntity2(ByVal strMeisaiTsunagiKubun As String) As Entity.entityHinagataKosyuKanriFile
            Dim result As Entity.entityHinagataKosyuKanriFile = Nothing

            Using dba As New DBA.dbaHinagataKosyuKanriFile()
                ' No transaction is involved here. The caller gets exactly what SelectUserData2
                ' returns, and the dba is disposed on leaving Using.
                result = dba.SelectUserData2(strMeisaiTsunagiKubun)
            End Using

            Return result
        End Function

        ''' <summary>
        ''' 第１引数に指定された型枠工種管理ファイル登録テーブル、第2引数に指定された型枠工種管理ファイル更新テーブルの内容を元に
        ''' 型枠工種管理ファイルデータを更新するメソッド
        ''' </summary>
        Public Function RegistData(regArray As ArrayList _
                                   , updArray As ArrayList _
                                   , Optional blnKoshin As Boolean = True _
                                   ) As Boolean
            ' Both start as Nothing so the Catch and Finally blocks can skip cleanup for steps
            ' that never ran.
            Dim conn As IDbConnection = Nothing
            Dim Tran As IDbTransaction = Nothing
            Try
                conn = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)

                conn.Open()

                Tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)

                Using dba As New DBA.dbaHinagataKosyuKanriFile
                    ' Inserts run before updates and share one transaction. A failed insert, a
                    ' failed update or a cast failure on any element rolls back the whole batch.
                    For Each info As Entity.entityHinagataKosyuKanriFile In regArray
                        dba.Insert1(Tran, info)
                    Next
                    For Each info As Entity.entityHinagataKosyuKanriFile In updArray
                        ' blnKoshin goes unchanged to every update in the batch and is True when
                        ' the caller omits it.
                        dba.Update1(Tran, info, blnKoshin)
                    Next
                End Using

                Tran.Commit()

            Catch ex As Exception
                ' Tran is Nothing if opening the connection or starting the transaction failed, so
                ' a rollback is attempted only for a transaction that exists.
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

        ''' <summary>
        ''' 型枠工種管理ファイル削除
        ''' </summary>
        Public Function DeleteData1(DeleteArray As ArrayList _
                                   ) As Boolean

            Dim conn As IDbConnection = Nothing
            Dim Tran As IDbTransaction = Nothing
            Try
                ' Follows the same pattern as RegistData with only a delete loop. An empty list
                ' commits an empty transaction and returns True.
                conn = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)

                conn.Open()

                Tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)

                Using dba As New DBA.dbaHinagataKosyuKanriFile
                    For Each info As Entity.entityHinagataKosyuKanriFile In DeleteArray
                        dba.Delete1(Tran, info)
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

#End Region

    End Class
End Namespace
