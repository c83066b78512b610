' Reads and writes rows through dbaHinagataKosyuFile. Reads come back as DataTable copies that are
' separate from the table the dba returned, and writes apply batches of entityHinagataKosyuFile
' items. Each write method opens its own SQL Server connection and starts one ReadCommitted
' transaction. It passes that transaction to every dba call and commits only after the whole batch
' has run. Any exception rolls the batch back, is logged and is rethrown, so a write method either
' returns True or throws, never returns False. Read methods use no transaction and return Nothing
' when the dba returns Nothing.
Imports System.Data.SqlClient
Imports EvmeFen

Namespace BR

    ''' <summary>
    ''' LoadConfigurator is overridden with an empty body, so this rule does no setup of its own
    ''' when it is loaded.
    ''' </summary>
    Public Class brHinagataKosyuFile
        Inherits MelleRa.BR.BaseBusinessRule

        ''' <summary>
        '''  ロード
        ''' </summary>
        Protected Overrides Sub LoadConfigurator()

        End Sub

#Region "SQL"

        ''' <summary>
        ''' 型枠工種ファイル削除
        ''' </summary>
        Public Function DeleteData1(DeleteArray As ArrayList _
                                   ) As Boolean

            ' Both start as Nothing so that Catch and Finally can tell whether GetConnection, Open
            ' or BeginTransaction got far enough to need cleanup.
            Dim conn As IDbConnection = Nothing
            Dim Tran As IDbTransaction = Nothing
            Try
                conn = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)

                conn.Open()

                ' A single transaction spans the whole batch, so if the third of five deletes
                ' fails, the first two are rolled back as well.
                Tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)

                Using dba As New DBA.dbaHinagataKosyuFile
                    ' Each ArrayList element is cast to the entity type. A foreign object throws
                    ' InvalidCastException and a Nothing list throws too, both inside Try, so
                    ' nothing is committed. An empty list commits an empty transaction and returns
                    ' True.
                    For Each info As Entity.entityHinagataKosyuFile In DeleteArray
                        dba.Delete1(Tran, info)
                    Next
                End Using

                Tran.Commit()

            Catch ex As Exception
                ' Tran is still Nothing when the failure came from GetConnection, Open or
                ' BeginTransaction, so there is nothing to roll back.
                If Not IsNothing(Tran) Then
                    Tran.Rollback()
                End If
                Logging.Error(ex)
                ' Rethrowing with a bare Throw keeps the original stack trace for the caller.
                Throw
            Finally
                ' Runs on both success and failure, and disposes the transaction before the
                ' connection it belongs to.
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
        ''' 型枠工種ファイルListデータ取得
        ''' </summary>
        Public Function SelectListData() As DataTable

            Using dba As New DBA.dbaHinagataKosyuFile()
                Dim wkResult As DataTable = dba.SelectListData

                If IsNothing(wkResult) Then Return Nothing

                ' Clone copies only the schema. ImportRow then copies each row, so the caller gets
                ' a table that is independent of the one the dba returned.
                Dim result As DataTable = wkResult.Clone()

                For Each row As DataRow In wkResult.Rows
                    result.ImportRow(row)
                Next

                Return result
            End Using
        End Function

        ''' <summary>
        ''' 型枠工種ファイルListデータ取得
        ''' </summary>
        Public Function SelectListData2(ByVal strMeisaiTsunagiKubun As String) As DataTable

            Using dba As New DBA.dbaHinagataKosyuFile()
                Dim wkResult As DataTable = dba.SelectListData2(strMeisaiTsunagiKubun)

                If IsNothing(wkResult) Then Return Nothing

                Dim result As DataTable = wkResult.Clone()

                ' The columns are retyped while the clone is still empty, because a DataColumn's
                ' DataType cannot be changed once the table holds data. The indexes assume the dba
                ' result has at least 18 columns in this order.
                result.Columns(0).DataType = GetType(Decimal)  '行No
                result.Columns(1).DataType = GetType(Decimal)  '名称区分
                result.Columns(2).DataType = GetType(String)  '名称区分２
                result.Columns(3).DataType = GetType(String)  '項目名称
                result.Columns(4).DataType = GetType(Decimal)  '数量係数
                result.Columns(5).DataType = GetType(Decimal)  '外周　Ｌ係数
                result.Columns(6).DataType = GetType(Decimal)  '外周計算係数
                result.Columns(7).DataType = GetType(Decimal)  '内周　Ｌ係数
                result.Columns(8).DataType = GetType(Decimal)  '内周計算係数
                result.Columns(9).DataType = GetType(Decimal)  '合外周係数
                result.Columns(10).DataType = GetType(String)  '丸数項目
                result.Columns(11).DataType = GetType(Decimal)  'Ｈ用途コード
                result.Columns(12).DataType = GetType(String)  '丸Ｈ項目
                result.Columns(13).DataType = GetType(String)  '丸Ｈ項目Ｆラグ
                result.Columns(14).DataType = GetType(Decimal)  'Ｈ用途コードＣＰ
                result.Columns(15).DataType = GetType(String)  '丸Ｈ項目ＣＰ
                result.Columns(16).DataType = GetType(Decimal)  '数量表示Ｆラグ
                result.Columns(17).DataType = GetType(Decimal)  'Ｈ用途コード数量コピーＦ

                ' Rows are imported only after the retyping, so they are stored in the columns
                ' with their new types.
                For Each row As DataRow In wkResult.Rows
                    result.ImportRow(row)
                Next

                Return result
            End Using
        End Function

        ''' <summary>
        ''' 第１引数に指定された型枠工種ファイル登録テーブル、第2引数に指定された型枠工種ファイル更新テーブルの内容を元に
        ''' 型枠工種ファイルデータを更新するメソッド
        ''' </summary>
        Public Function RegistData1(regArray As ArrayList _
                                   , updArray As ArrayList _
                                   ) As Boolean
            Dim conn As IDbConnection = Nothing
            Dim Tran As IDbTransaction = Nothing
            Try
                ' Uses the same connection arguments and the same rollback, log and rethrow
                ' handling as DeleteData1.
                conn = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)

                conn.Open()

                Tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)

                Using dba As New DBA.dbaHinagataKosyuFile
                    ' All inserts run before any update in the same transaction, so a failure in
                    ' either loop undoes both.
                    For Each info As Entity.entityHinagataKosyuFile In regArray
                        dba.Insert1(Tran, info)
                    Next
                    For Each info As Entity.entityHinagataKosyuFile In updArray
                        dba.Update1(Tran, info)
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
