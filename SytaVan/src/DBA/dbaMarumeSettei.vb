' Reads and writes the 丸め設定ファイル table, whose rows are identified by コード: it lists all rows, loads
' one row into an entityMarumeSettei, and inserts, updates or deletes a row. Every statement is
' text SQL built in a StringBuilder, with values passed as named parameters from
' CreateHasSettedParameter rather than spliced into the SQL. Reads and the one-argument Insert1
' and Update1 each obtain their own connection from GetConnection with identical arguments. Those
' two write wrappers open the connection, begin a ReadCommitted transaction and delegate to the
' transaction overload, while Delete1 exists only in the transaction form, so its caller must
' supply and commit the transaction.
Imports System.Text
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OleDb

Imports MelleRa.DBA.Helper
Imports MelleRa.DBA.DbCommon
Imports EvmeFen.Converter

Namespace DBA
    Public Class dbaMarumeSettei
        Inherits MelleRa.DBA.DataAccessBase

        ' Deleteメソッド
#Region " Delete1 "

        ''' <summary>
        ''' Runs inside the caller's transaction and neither commits nor rolls back, returning
        ''' whatever ExecuteNonQuery reports.
        ''' </summary>
        Public Function Delete1(ByVal tran As IDbTransaction, _
                                ByVal entity As Entity.entityMarumeSettei) As Integer

            '---パラメータの設定
            Dim params(0) As IDataParameter

            params(0) = CreateHasSettedParameter("@Code", entity.Code)

            Return ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL1, params)

        End Function

        ''' <summary>
        ''' Removes every row whose コード equals the parameter, so nothing outside that key is
        ''' touched.
        ''' </summary>
        Private Function CreateDeleteSQL1() As String
            Dim sb As New StringBuilder()

            With sb
                .Append("DELETE FROM 丸め設定ファイル " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append(vbTab & "コード = @Code " & vbCrLf)
            End With

            Return sb.ToString()
        End Function

#End Region

        ' Selectメソッド（リスト表示）
#Region " SelectListData "
        ''' <summary>
        ''' Returns the whole table for list display, or Nothing when the query yields no rows.
        ''' </summary>
        Public Function SelectListData() As System.Data.DataTable
            ' The ODBC connection is created with the same literal arguments used by every other
            ' method here, so all reads and writes target one data source.
            Dim ds As DataSet = ExecuteDataset(GetConnection("1", "外堀", "", ConnectionType.ODBC), _
                                               CommandType.Text, _
                                               CreateListDataSQL())

            ' The nested checks make Nothing the single "no data" result, so callers test for
            ' Nothing instead of an empty table.
            If IsNothing(ds) = False Then
                If IsNothing(ds.Tables(0)) = False Then
                    If ds.Tables(0).Rows.Count <> 0 Then
                        Return ds.Tables(0)
                    End If
                End If
            End If

            Return Nothing
        End Function

        ''' <summary>
        ''' Selects all columns and orders them by コード so the list order is stable between calls.
        ''' </summary>
        Private Function CreateListDataSQL() As String
            Dim sb As New StringBuilder()

            With sb
                .Append("Select " & vbCrLf)
                .Append(vbTab & "*    " & vbCrLf)
                .Append("From " & vbCrLf)
                .Append(vbTab & "丸め設定ファイル " & vbCrLf)
                .Append("Order By " & vbCrLf)
                .Append(vbTab & "コード " & vbCrLf)
            End With

            Return sb.ToString()
        End Function

#End Region

        ' Selectメソッド（個別データ）
#Region " SelectUserData1 "
        ''' <summary>
        ''' Looks up a single row by code and maps it to an entity, or returns Nothing if no row has
        ''' that code.
        ''' </summary>
        Public Function SelectUserData1(ByVal strCode As String) As Entity.entityMarumeSettei
            '---パラメータの設定
            Dim params() As IDataParameter = { _
                CreateHasSettedParameter("@strCode", strCode)}
            Dim ds As DataSet = ExecuteDataset(GetConnection("1", "外堀", "", ConnectionType.ODBC), _
                                               CommandType.Text, _
                                               CreateUserDataSQL1, params)

            If IsNothing(ds) = False Then
                If IsNothing(ds.Tables(0)) = False Then
                    If ds.Tables(0).Rows.Count <> 0 Then
                        ' Only the first row is mapped; if several rows shared a code, the rest
                        ' would be ignored.
                        Return ConvertDataSetToEntity1(ds.Tables(0))
                    End If
                End If
            End If

            Return Nothing
        End Function

        Private Function CreateUserDataSQL1() As String
            Dim sb As New StringBuilder()

            With sb
                .Append("Select           " & vbCrLf)
                .Append(vbTab & "コード,       " & vbCrLf)
                .Append(vbTab & "丸め位置名称, " & vbCrLf)
                .Append(vbTab & "丸め処理名称, " & vbCrLf)
                .Append(vbTab & "コメント      " & vbCrLf)
                .Append("From " & vbCrLf)
                .Append(vbTab & "丸め設定ファイル " & vbCrLf)
                .Append("Where " & vbCrLf)
                .Append(vbTab & "コード = @strCode " & vbCrLf)
            End With

            Return sb.ToString()
        End Function

        ''' <summary>
        ''' Expects dt to hold at least one row, which SelectUserData1 checks before calling, since
        ''' Rows(0) would otherwise fail.
        ''' </summary>
        Private Function ConvertDataSetToEntity1(ByVal dt As DataTable) As Entity.entityMarumeSettei
            Dim retEntity As New Entity.entityMarumeSettei
            Dim dr As DataRow

            With retEntity
                dr = dt.Rows(0)

                ' Each column goes through ConvNullToString with "" as the fallback, so the entity
                ' gets a string even where the column is null.
                .Code = ConvNullToString(dr("コード"), "")
                .IchiMeisyo = ConvNullToString(dr("丸め位置名称"), "")
                .SyoriMeisyo = ConvNullToString(dr("丸め処理名称"), "")
                .Comment = ConvNullToString(dr("コメント"), "")
            End With

            Return retEntity
        End Function

#End Region

        ' Insertメソッド
#Region " Insert1 "
        ''' <summary>
        ''' Standalone insert: owns its connection and transaction for one row, so the insert
        ''' commits on its own.
        ''' </summary>
        Public Function Insert1(ByVal entity As Entity.entityMarumeSettei) As Integer
            Dim cn As IDbConnection
            Dim ret As Integer = 0

            cn = GetConnection("1", "外堀", "", ConnectionType.ODBC)
            Dim tran As IDbTransaction = Nothing

            Try
                ' The connection must be open before BeginTransaction, and the transaction must
                ' exist before the overload runs its command under it.
                cn.Open()
                tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

                ' Calls the two-argument overload, so the SQL and parameters are defined in one
                ' place and other callers can pass their own transaction.
                ret = Insert1(tran, entity)
                tran.Commit()

            Catch ex As Exception
                'ロールバック
                If IsNothing(tran) = False Then
                    ' tran is still Nothing if Open or BeginTransaction threw, so rollback is only
                    ' attempted once a transaction exists.
                    tran.Rollback()
                End If
                ' Rethrows the original exception, so callers see the failure instead of a return
                ' value.
                Throw
            Finally
                ' Runs after either commit or rollback, releasing the transaction before the
                ' connection that created it.
                If IsNothing(tran) = False Then
                    tran.Dispose()
                End If
                If IsNothing(cn) = False Then
                    cn.Dispose()
                End If
            End Try

            ' Reached only after a successful commit, so this is the count from the overload.
            Return ret
        End Function

        ''' <summary>
        ''' Uses the caller's transaction; committing or rolling back is left to the caller.
        ''' </summary>
        Public Function Insert1(ByVal tran As IDbTransaction, _
                                ByVal entity As Entity.entityMarumeSettei) As Integer

            '---パラメータの設定
            Dim params(7) As IDataParameter

            params(0) = CreateHasSettedParameter("Code", entity.Code)
            params(1) = CreateHasSettedParameter("IchiMeisyo", entity.IchiMeisyo)
            params(2) = CreateHasSettedParameter("SyoriMeisyo", entity.SyoriMeisyo)
            params(3) = CreateHasSettedParameter("Comment", entity.Comment)

            Return ExecuteNonQuery(tran, CommandType.Text, CreateInsertSQL1, params)

        End Function

        Private Function CreateInsertSQL1() As String
            Dim sb As New StringBuilder()

            With sb
                .Append("INSERT INTO 丸め設定ファイル " & vbCrLf)
                .Append("( " & vbCrLf)
                .Append(vbTab & "コード,             " & vbCrLf)
                .Append(vbTab & "丸め位置名称,       " & vbCrLf)
                .Append(vbTab & "丸め処理名称,       " & vbCrLf)
                .Append(vbTab & "コメント            " & vbCrLf)
                .Append(") " & vbCrLf)
                .Append("VALUES " & vbCrLf)
                .Append("( " & vbCrLf)
                .Append(vbTab & "@Code,              " & vbCrLf)
                .Append(vbTab & "@IchiMeisyo,        " & vbCrLf)
                .Append(vbTab & "@SyoriMeisyo,       " & vbCrLf)
                .Append(vbTab & "@Comment            " & vbCrLf)
                .Append(") " & vbCrLf)
            End With

            Return sb.ToString()
        End Function
#End Region

        ' Updateメソッド
#Region " Update1 "
        ''' <summary>
        ''' Standalone update with the same open, begin, delegate, commit-or-rollback pattern as
        ''' Insert1.
        ''' </summary>
        Public Function Update1(ByVal entity As Entity.entityMarumeSettei) As Integer
            Dim cn As IDbConnection
            Dim ret As Integer = 0

            cn = GetConnection("1", "外堀", "", ConnectionType.ODBC)
            Dim tran As IDbTransaction = Nothing

            Try
                cn.Open()
                tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

                ret = Update1(tran, entity)
                tran.Commit()

            Catch ex As Exception
                'ロールバック
                If IsNothing(tran) = False Then
                    ' As in Insert1, skipped when the failure came before the transaction began.
                    tran.Rollback()
                End If
                Throw
            Finally
                If IsNothing(tran) = False Then
                    tran.Dispose()
                End If
                If IsNothing(cn) = False Then
                    cn.Dispose()
                End If
            End Try

            Return ret
        End Function

        ''' <summary>
        ''' Sets the three non-key columns for the row matching entity.Code within the caller's
        ''' transaction.
        ''' </summary>
        Public Function Update1(ByVal tran As IDbTransaction, _
                                ByVal entity As Entity.entityMarumeSettei) As Integer

            '---パラメータの設定
            Dim params(7) As IDataParameter

            params(0) = CreateHasSettedParameter("Code", entity.Code)
            params(1) = CreateHasSettedParameter("IchiMeisyo", entity.IchiMeisyo)
            params(2) = CreateHasSettedParameter("SyoriMeisyo", entity.SyoriMeisyo)
            params(3) = CreateHasSettedParameter("Comment", entity.Comment)

            Return ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL1, params)

        End Function

        ''' <summary>
        ''' コード appears only in WHERE, so an update can never change a row's code; changing a code
        ''' needs a delete and an insert.
        ''' </summary>
        Private Function CreateUpdateSQL1() As String
            Dim sb As New StringBuilder()

            With sb
                .Append("UPDATE 丸め設定ファイル         " & vbCrLf)
                .Append("SET " & vbCrLf)
                .Append(vbTab & "丸め位置名称 = @IchiMeisyo,   " & vbCrLf)
                .Append(vbTab & "丸め処理名称 = @SyoriMeisyo,  " & vbCrLf)
                .Append(vbTab & "コメント     = @Comment       " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append(vbTab & "コード     = @Code           " & vbCrLf)
            End With

            Return sb.ToString()
        End Function
#End Region

    End Class
End Namespace
