' Reads and writes rows of 可変式テーブル, keyed by コード, on the connection obtained with the "外堀" name.
' Each public method pairs with a private builder that returns the SQL text, and all values are
' passed as parameters created by MelleRa.DBA.Helper. The entity-only Insert and Update open a
' connection and a ReadCommitted transaction, call their transaction overload and commit; on any
' exception they roll back and rethrow. The Delete methods take the caller's transaction and leave
' commit or rollback to the caller.
Option Strict Off
Option Explicit On

Imports System.Text
Imports System.Data.SqlClient
Imports EvmeFen

Namespace DBA
    Public Class dbaKeisanshikiHenkan_kahenshikisettei
        Inherits MelleRa.DBA.DataAccessBase


        ''' <summary>
        ''' Lists 可変式テーブル rows whose コード starts with strCode, optionally limited to one クリア value
        ''' and ordered by コード. Returns Nothing when the query yields no data set, no table or zero
        ''' rows.
        ''' </summary>
        Public Function SelectListData(ByVal strCode As String, ByVal strClearFlg As String) As DataTable
            Dim ds As DataSet
            Dim params(1) As IDataParameter
            ' Appending % makes strCode a prefix pattern, e.g. "K0" matches "K01" and "K0A". When
            ' strCode is empty, the builder leaves the LIKE clause out instead.
            params(0) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Code", strCode & "%")
            params(1) = MelleRa.DBA.Helper.CreateHasSettedParameter("@ClearFlg", strClearFlg)
            ds = MelleRa.DBA.Helper.ExecuteDataset(MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer), CommandType.Text, _
                                    CreateListDataSQL(strCode, strClearFlg), params)
            '対象データ無しの場合
            If IsNothing(ds) Then Return Nothing
            If IsNothing(ds.Tables(0)) Then Return Nothing
            If ds.Tables(0).Rows.Count = 0 Then Return Nothing
            Return ds.Tables(0)
        End Function

        Private Function CreateListDataSQL(ByVal strCode As String, ByVal strClearFlg As String) As String
            Dim sql As New StringBuilder

            With sql
                .Append("Select " & vbCrLf)
                .Append("	*    " & vbCrLf)
                .Append("From " & vbCrLf)
                .Append("	可変式テーブル " & vbCrLf)
                .Append("Where " & vbCrLf)
                ' The fixed コード <> '' condition excludes blank codes and lets both optional
                ' filters be appended with And.
                .Append("	コード <> '' " & vbCrLf)

                If strCode <> "" Then
                    .Append("And " & vbCrLf)
                    .Append("	コード Like @Code " & vbCrLf)
                End If
                ' When strClearFlg is empty, no クリア filter is added, so rows with any flag value
                ' are listed.
                If strClearFlg <> "" Then
                    .Append("And " & vbCrLf)
                    .Append("	クリア = @ClearFlg " & vbCrLf)
                End If
                .Append("Order By " & vbCrLf)
                .Append("	コード  " & vbCrLf)
            End With
            Return sql.ToString()

        End Function

        ''' <summary>
        ''' Inserts one row in its own transaction and returns the affected-row count.
        ''' </summary>
        Public Function Insert(ByVal entity As SytaVan.Entity.entityKeisanshikiHenkan_Kahenshikisettei) As Integer
            Dim cn As IDbConnection
            Dim ret As Integer = 0
            cn = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)

            Dim tran As IDbTransaction = Nothing
            Try
                cn.Open()

                tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)
                ret = Insert(tran, entity)

                tran.Commit()
            Catch ex As Exception
                ' If Open or BeginTransaction throws, tran is still Nothing, so the rollback is
                ' skipped and the exception is rethrown as is.
                If Not IsNothing(tran) Then tran.Rollback()
                Throw
            Finally
                ' The transaction and then the connection are disposed, whether the insert
                ' succeeded or failed.
                If Not IsNothing(tran) Then tran.Dispose()
                If Not IsNothing(cn) Then cn.Dispose()
            End Try
            Return ret
        End Function

        ''' <summary>
        ''' Only コード, 小数点以下桁数 and 説明 are written. Any other column gets whatever the table supplies
        ''' for an omitted column.
        ''' </summary>
        Public Function Insert(ByVal tran As IDbTransaction, ByVal entity As SytaVan.Entity.entityKeisanshikiHenkan_Kahenshikisettei) As Integer
            Dim params(2) As IDataParameter
            params(0) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Code", entity.Code)
            params(1) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Keta", entity.SyosuKeta)
            params(2) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Setsumei", entity.Setsumei)

            Return MelleRa.DBA.Helper.ExecuteNonQuery(tran, CommandType.Text, CreateInsertSQL(), params)
        End Function

        Private Function CreateInsertSQL() As String
            Dim sql As New StringBuilder

            With sql
                .Append("INSERT INTO 可変式テーブル " & vbCrLf)
                .Append("( " & vbCrLf)
                .Append("	コード,             " & vbCrLf)
                .Append("	小数点以下桁数,   " & vbCrLf)
                .Append("	説明             " & vbCrLf)
                .Append(") " & vbCrLf)
                .Append("VALUES " & vbCrLf)
                .Append("( " & vbCrLf)

                .Append("	@Code,        " & vbCrLf)
                .Append("	@Keta,            " & vbCrLf)
                .Append("	@Setsumei        " & vbCrLf)
                .Append(") " & vbCrLf)
            End With
            Return sql.ToString()
        End Function

        ''' <summary>
        ''' Uses the same open, transaction, commit and rollback sequence as Insert(entity), wrapped
        ''' around Update(tran, entity).
        ''' </summary>
        Public Function Update(ByVal entity As SytaVan.Entity.entityKeisanshikiHenkan_Kahenshikisettei) As Integer
            Dim cn As IDbConnection
            Dim ret As Integer = 0
            cn = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)

            Dim tran As IDbTransaction = Nothing
            Try
                cn.Open()

                tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)
                ret = Update(tran, entity)

                tran.Commit()
            Catch ex As Exception
                If Not IsNothing(tran) Then tran.Rollback()
                Throw
            Finally
                If Not IsNothing(tran) Then tran.Dispose()
                If Not IsNothing(cn) Then cn.Dispose()
            End Try
            Return ret
        End Function

        Public Function Update(ByVal tran As IDbTransaction, ByVal entity As SytaVan.Entity.entityKeisanshikiHenkan_Kahenshikisettei) As Integer
            Dim params(3) As IDataParameter
            params(0) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Shikichi", entity.Code)
            params(1) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Keta", entity.SyosuKeta)
            params(2) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Setsumei", entity.Setsumei)

            params(3) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Code2", entity.Code2)

            Return MelleRa.DBA.Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL(), params)
        End Function

        Private Function CreateUpdateSQL() As String
            Dim sql As New StringBuilder

            With sql
                .Append("UPDATE 可変式テーブル           " & vbCrLf)
                .Append("SET " & vbCrLf)
                .Append("	コード            = @Shikichi,     " & vbCrLf)
                .Append("	小数点以下桁数    = @Keta,         " & vbCrLf)
                .Append("	説明              = @Setsumei     " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	コード            = @Code2         " & vbCrLf)
            End With
            Return sql.ToString()
        End Function

        ''' <summary>
        ''' Deletes every row of 可変式テーブル, because the statement has no WHERE. A rollback of the
        ''' caller's transaction restores them.
        ''' </summary>
        Public Function Delete(ByVal tran As IDbTransaction) As Integer
            Dim params(0) As IDataParameter

            Return MelleRa.DBA.Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL(), params)
        End Function

        Private Function CreateDeleteSQL() As String
            Dim sql As New StringBuilder

            With sql
                .Append("DELETE FROM 可変式テーブル " & vbCrLf)
            End With
            Return sql.ToString()
        End Function

        ''' <summary>
        ''' Deletes the row for the code in entity.Code. That is the only entity property used.
        ''' </summary>
        Public Function Delete1(ByVal tran As IDbTransaction, ByVal entity As SytaVan.Entity.entityKeisanshikiHenkan_Kahenshikisettei) As Integer
            Dim params(0) As IDataParameter
            params(0) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Code", entity.Code)
            Return MelleRa.DBA.Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL1(), params)
        End Function

        Private Function CreateDeleteSQL1() As String
            Dim sql As New StringBuilder

            With sql
                .Append("DELETE FROM 可変式テーブル " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	コード = @Code " & vbCrLf)
            End With
            Return sql.ToString()
        End Function

        ''' <summary>
        ''' Deletes the rows whose ロウ is at or above decGyoNo. For example, 3 removes rows 3, 4 and
        ''' 5 and keeps rows 1 and 2.
        ''' </summary>
        Public Function Delete2(ByVal tran As IDbTransaction, ByVal decGyoNo As Decimal) As Integer
            Dim params(0) As IDataParameter
            params(0) = MelleRa.DBA.Helper.CreateHasSettedParameter("@GyoNo", decGyoNo)
            Return MelleRa.DBA.Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL2(), params)
        End Function

        Private Function CreateDeleteSQL2() As String
            Dim sql As New StringBuilder

            With sql
                .Append("DELETE FROM 可変式テーブル " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	ロウ >= @GyoNo " & vbCrLf)
            End With
            Return sql.ToString()
        End Function

    End Class
End Namespace
