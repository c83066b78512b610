' Serves reads and writes of dbaSystemSetteiFile records. The two list functions fetch rows by
' strKubun, with or without strIchi, and return a new table whose first 32 columns are all retyped
' as strings; the two entity functions pass on what the access object returns. RegistData and
' RegistData2 open one SQL Server connection and run every write inside a single ReadCommitted
' transaction. They commit only if all writes succeed, and otherwise roll back, log and rethrow.
' Each call creates and disposes its own access object and connection, so nothing carries over
' between calls.
Imports SytaVan.Entity
Imports SytaVan.DBA
Imports EvmeFen
Imports EvmeFen.Common
Imports MelleRa.DBA
Imports MelleRa.BR

Namespace BR
Public Class brSystemSetteiFile
    Inherits BaseBusinessRule

#Region "   0) Load Configuration   "

    ''' <summary>
    ''' AppConfigファイルを読み込む
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub LoadConfigurator()
        ' app.configにコネクション情報が存在する場合、
        ' 読込処理は不要のため必要なし。
        Return
    End Sub

#End Region

    ''' <summary>
    ''' 見積集計表を取得
    ''' </summary>
    ''' <param name="strKubun">区分</param>
    ''' <param name="strIchi">位置</param>
    ''' <returns>DataTable</returns>
    ''' <remarks></remarks>
    Public Function SelectListData(ByVal strKubun As String, _
                                   ByVal strIchi As String) As DataTable
        ' Opened per call and disposed by the Using block even when the function returns early or
        ' the query throws.
        Using dba As New dbaSystemSetteiFile
            Dim dt As DataTable = dba.SelectListData(strKubun, strIchi)
            If IsNothing(dt) Then
                Return Nothing
            End If
            ' Clone gives an empty table with the source schema. The 32 DataType changes below are
            ' allowed only while the table holds no rows, so they must come before ImportRow. The
            ' source must have at least 32 columns, indexes 0 through 31, or the first missing
            ' index throws; any columns after 31 keep their original types.
            Dim dtResult As DataTable = dt.Clone()
            'カラムをstring型にする
            dtResult.Columns(0).DataType = GetType(System.String)
            'カラムをstring型にする
            dtResult.Columns(1).DataType = GetType(System.String)
            'カラムをstring型にする
            dtResult.Columns(2).DataType = GetType(System.String)
            'カラムをstring型にする
            dtResult.Columns(3).DataType = GetType(System.String)
            'カラムをstring型にする
            dtResult.Columns(4).DataType = GetType(System.String)
            'カラムをstring型にする
            dtResult.Columns(5).DataType = GetType(System.String)
            'カラムをstring型にする
            dtResult.Columns(6).DataType = GetType(System.String)
            'カラムをstring型にする
            dtResult.Columns(7).DataType = GetType(System.String)
            'カラムをstring型にする
            dtResult.Columns(8).DataType = GetType(System.String)
            'カラムをstring型にする
            dtResult.Columns(9).DataType = GetType(System.String)
            'カラムをstring型にする
            dtResult.Columns(10).DataType = GetType(System.String)
            'カラムをstring型にする
            dtResult.Columns(11).DataType = GetType(System.String)
            'カラムをstring型にする
            dtResult.Columns(12).DataType = GetType(System.String)
            'カラムをstring型にする
            dtResult.Columns(13).DataType = GetType(System.String)
            'カラムをstring型にする
            dtResult.Columns(14).DataType = GetType(System.String)
            'カラムをstring型にする
            dtResult.Columns(15).DataType = GetType(System.String)
            'カラムをstring型にする
            dtResult.Columns(16).DataType = GetType(System.String)
            'カラムをstring型にする
            dtResult.Columns(17).DataType = GetType(System.String)
            'カラムをstring型にする
            dtResult.Columns(18).DataType = GetType(System.String)
            'カラムをstring型にする
            dtResult.Columns(19).DataType = GetType(System.String)
            'カラムをstring型にする
            dtResult.Columns(20).DataType = GetType(System.String)
            'カラムをstring型にする
            dtResult.Columns(21).DataType = GetType(System.String)
            'カラムをstring型にする
            dtResult.Columns(22).DataType = GetType(System.String)
            'カラムをstring型にする
            dtResult.Columns(23).DataType = GetType(System.String)
            'カラムをstring型にする
            dtResult.Columns(24).DataType = GetType(System.String)
            'カラムをstring型にする
            dtResult.Columns(25).DataType = GetType(System.String)
            'カラムをstring型にする
            dtResult.Columns(26).DataType = GetType(System.String)
            'カラムをstring型にする
            dtResult.Columns(27).DataType = GetType(System.String)
            'カラムをstring型にする
            dtResult.Columns(28).DataType = GetType(System.String)
            'カラムをstring型にする
            dtResult.Columns(29).DataType = GetType(System.String)
            'カラムをstring型にする
            dtResult.Columns(30).DataType = GetType(System.String)
            'カラムをstring型にする
            dtResult.Columns(31).DataType = GetType(System.String)
            ' Each row is copied with its values converted to text under the new column types, so
            ' a numeric 1500 arrives as the string 1500; the row state is kept as in the source.
            For Each dr As DataRow In dt.Rows
                dtResult.ImportRow(dr)
            Next

            ' An empty source gives an empty table that still carries the retyped schema; Nothing
            ' is returned only when the access object itself returns Nothing.
            Return dtResult
        End Using
    End Function

    ''' <summary>
    ''' 見積集計表を取得
    ''' </summary>
    ''' <param name="strKubun">区分</param>
    ''' <returns>DataTable</returns>
    ''' <remarks></remarks>
    Public Function SelectListData2(ByVal strKubun As String) As DataTable
        Using dba As New dbaSystemSetteiFile
            ' Same conversion as SelectListData, but filtered by strKubun alone, so the same
            ' 32-column minimum applies to whatever the access object's SelectListData2 returns.
            Dim dt As DataTable = dba.SelectListData2(strKubun)
            If IsNothing(dt) Then
                Return Nothing
            End If
            Dim dtResult As DataTable = dt.Clone()
            'カラムをstring型にする
            dtResult.Columns(0).DataType = GetType(System.String)
            'カラムをstring型にする
            dtResult.Columns(1).DataType = GetType(System.String)
            'カラムをstring型にする
            dtResult.Columns(2).DataType = GetType(System.String)
            'カラムをstring型にする
            dtResult.Columns(3).DataType = GetType(System.String)
            'カラムをstring型にする
            dtResult.Columns(4).DataType = GetType(System.String)
            'カラムをstring型にする
            dtResult.Columns(5).DataType = GetType(System.String)
            'カラムをstring型にする
            dtResult.Columns(6).DataType = GetType(System.String)
            'カラムをstring型にする
            dtResult.Columns(7).DataType = GetType(System.String)
            'カラムをstring型にする
            dtResult.Columns(8).DataType = GetType(System.String)
            'カラムをstring型にする
            dtResult.Columns(9).DataType = GetType(System.String)
            'カラムをstring型にする
            dtResult.Columns(10).DataType = GetType(System.String)
            'カラムをstring型にする
            dtResult.Columns(11).DataType = GetType(System.String)
            'カラムをstring型にする
            dtResult.Columns(12).DataType = GetType(System.String)
            'カラムをstring型にする
            dtResult.Columns(13).DataType = GetType(System.String)
            'カラムをstring型にする
            dtResult.Columns(14).DataType = GetType(System.String)
            'カラムをstring型にする
            dtResult.Columns(15).DataType = GetType(System.String)
            'カラムをstring型にする
            dtResult.Columns(16).DataType = GetType(System.String)
            'カラムをstring型にする
            dtResult.Columns(17).DataType = GetType(System.String)
            'カラムをstring型にする
            dtResult.Columns(18).DataType = GetType(System.String)
            'カラムをstring型にする
            dtResult.Columns(19).DataType = GetType(System.String)
            'カラムをstring型にする
            dtResult.Columns(20).DataType = GetType(System.String)
            'カラムをstring型にする
            dtResult.Columns(21).DataType = GetType(System.String)
            'カラムをstring型にする
            dtResult.Columns(22).DataType = GetType(System.String)
            'カラムをstring型にする
            dtResult.Columns(23).DataType = GetType(System.String)
            'カラムをstring型にする
            dtResult.Columns(24).DataType = GetType(System.String)
            'カラムをstring型にする
            dtResult.Columns(25).DataType = GetType(System.String)
            'カラムをstring型にする
            dtResult.Columns(26).DataType = GetType(System.String)
            'カラムをstring型にする
            dtResult.Columns(27).DataType = GetType(System.String)
            'カラムをstring型にする
            dtResult.Columns(28).DataType = GetType(System.String)
            'カラムをstring型にする
            dtResult.Columns(29).DataType = GetType(System.String)
            'カラムをstring型にする
            dtResult.Columns(30).DataType = GetType(System.String)
            'カラムをstring型にする
            dtResult.Columns(31).DataType = GetType(System.String)
            For Each dr As DataRow In dt.Rows
                dtResult.ImportRow(dr)
            Next

            Return dtResult
        End Using
    End Function


    ''' <summary>
    ''' strKubun、strIchiをキーにシステム設定ファイルから1レコード取得し、Entityに設定する
    ''' </summary>
    ''' <param name="strKubun">区分</param>
    ''' <param name="strIchi">位置</param>
    ''' <returns>entitySystemSetteiFile</returns>
    ''' <remarks></remarks>
    Public Function SelectDataEntity(ByVal strKubun As String, _
                                     ByVal strIchi As String) _
                                                    As entitySystemSetteiFile
        ' Starts as Nothing so the function has a defined value to return after the Using block
        ' ends.
        Dim result As entitySystemSetteiFile = Nothing
        Using dba As New dbaSystemSetteiFile
            ' Whatever the access object returns for strKubun and strIchi is passed on as is, with
            ' no checks or copying.
            result = dba.SelectDataEntity(strKubun, strIchi)
        End Using
        Return result
    End Function

    ''' <summary>
    ''' strKubun、strIchiをキーにシステム設定ファイルから1レコード取得し、Entityに設定する
    ''' </summary>
    ''' <param name="strKubun">区分</param>
    ''' <returns>entitySystemSetteiFile</returns>
    ''' <remarks></remarks>
    Public Function SelectDataEntity2(ByVal strKubun As String) _
                                                    As entitySystemSetteiFile
        Dim result As entitySystemSetteiFile = Nothing
        Using dba As New dbaSystemSetteiFile
            ' Looks up by strKubun alone through SelectDataEntity2 and passes the result back
            ' unchanged.
            result = dba.SelectDataEntity2(strKubun)
        End Using
        Return result
    End Function

    ''' <summary>
    ''' 登録処理
    ''' </summary>
    ''' <param name="regArray">追加の時</param>
    ''' <param name="updArray">編集の時</param>
    ''' <returns>True</returns>
    ''' <remarks></remarks>
    Public Function RegistData(ByVal regArray As ArrayList, ByVal updArray As ArrayList) As Boolean
        ' Declared outside the Try so that the Catch and Finally blocks can tell which of the two
        ' objects were actually created.
        Dim cn As IDbConnection = Nothing
        Dim tran As IDbTransaction = Nothing
        Try
            ' The connection comes from Helper with fixed arguments, so every registration in this
            ' class uses the same SQL Server connection settings.
            cn = Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            cn.Open()
            ' All inserts and updates below join this one transaction, so they succeed or fail
            ' together.
            tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using hDL As New dbaSystemSetteiFile
                ' Every entity in regArray is inserted before any entity in updArray is updated.
                ' An element of another type fails the cast, and a Nothing list throws; both cases
                ' land in the Catch and roll back everything done so far.
                For Each rEntity As entitySystemSetteiFile In regArray
                    hDL.Insert(tran, rEntity)
                Next
                For Each uEntity As entitySystemSetteiFile In updArray
                    hDL.Update(tran, uEntity)
                Next
            End Using

            ' Reached only if every insert and update succeeded. With two empty lists the
            ' transaction commits with no changes and the function still returns True.
            tran.Commit()

        Catch ex As Exception
            ' tran is still Nothing when GetConnection, Open or BeginTransaction fails, and then
            ' there is nothing to roll back.
            If Not IsNothing(tran) Then
                tran.Rollback()
            End If
            ' After logging, Throw rethrows the same exception with its stack trace, so the caller
            ' sees the failure instead of a False result.
            Logging.Error(ex)
            Throw
        Finally
            ' Runs on success and failure alike, disposing the transaction before the connection
            ' it belongs to.
            If Not IsNothing(tran) Then
                tran.Dispose()
            End If
            If Not IsNothing(cn) Then
                cn.Dispose()
            End If
        End Try
        ' The function only ever returns True; any failure leaves through the rethrown exception.
        Return True
    End Function

    ''' <summary>
    ''' 登録処理
    ''' </summary>
    ''' <param name="updArray">編集の時</param>
    ''' <returns>True</returns>
    ''' <remarks></remarks>
    Public Function RegistData2(ByVal updArray As ArrayList) As Boolean
        Dim cn As IDbConnection = Nothing
        Dim tran As IDbTransaction = Nothing
        Try
            cn = Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            cn.Open()
            tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using hDL As New dbaSystemSetteiFile
                ' Only updates run here, each through Update2 rather than Update; an empty list
                ' still commits and returns True.
                For Each uEntity As entitySystemSetteiFile In updArray
                    hDL.Update2(tran, uEntity)
                Next
            End Using

            tran.Commit()

        Catch ex As Exception
            If Not IsNothing(tran) Then
                tran.Rollback()
            End If
            Logging.Error(ex)
            Throw
        Finally
            If Not IsNothing(tran) Then
                tran.Dispose()
            End If
            If Not IsNothing(cn) Then
                cn.Dispose()
            End If
        End Try
        Return True
    End Function


End Class
End Namespace
